' Declares the client contract for the Calveza WCF service. Each method is one request-reply
' operation, matched to the service by its Action and ReplyAction strings. The ConfigurationName
' is the value a client endpoint's contract setting must equal. Six of the eight operations take a
' password and an actionType string first, followed by a payload: a loose object, an object array
' or raw file bytes. The interface holds no state; a channel or client proxy built on it makes
' every call.
Namespace CalvezaServReference
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ServiceModel.ServiceContractAttribute(ConfigurationName:="CalvezaServReference.IServiceCalveza")>  _
    Public Interface IServiceCalveza
        
        ''' <summary>
        ''' The service matches a request by this Action string, not by the method name, so renaming
        ''' the method keeps it working while editing the string breaks it.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IServiceCalveza/GetData", ReplyAction:="http://tempuri.org/IServiceCalveza/GetDataResponse")>  _
        Function GetData(ByVal value As Integer) As String
        
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IServiceCalveza/GetDataUsingDataContract", ReplyAction:="http://tempuri.org/IServiceCalveza/GetDataUsingDataContractResponse")>  _
        Function GetDataUsingDataContract(ByVal composite As CompositeType) As CompositeType
        
        ''' <summary>
        ''' Because data is typed Object, the serializer recognises CompositeType and Object() only
        ''' through these ServiceKnownType entries; any other non-primitive type would need its own
        ''' entry here and on the service.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IServiceCalveza/UploadData", ReplyAction:="http://tempuri.org/IServiceCalveza/UploadDataResponse"),  _
         System.ServiceModel.ServiceKnownTypeAttribute(GetType(CompositeType)),  _
         System.ServiceModel.ServiceKnownTypeAttribute(GetType(Object()))>  _
        Function UploadData(ByVal password As String, ByVal actionType As String, ByVal data As Object) As Boolean
        
        ''' <summary>
        ''' The result comes back as Object and may be a CompositeType, an Object() or a primitive,
        ''' so callers must test its type before casting.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IServiceCalveza/DownloadData", ReplyAction:="http://tempuri.org/IServiceCalveza/DownloadDataResponse"),  _
         System.ServiceModel.ServiceKnownTypeAttribute(GetType(CompositeType)),  _
         System.ServiceModel.ServiceKnownTypeAttribute(GetType(Object()))>  _
        Function DownloadData(ByVal password As String, ByVal actionType As String, ByVal param As Object) As Object
        
        ''' <summary>
        ''' Each element of data is serialized under the same known-type rules as the single-object
        ''' upload.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IServiceCalveza/UploadDataArray", ReplyAction:="http://tempuri.org/IServiceCalveza/UploadDataArrayResponse"),  _
         System.ServiceModel.ServiceKnownTypeAttribute(GetType(CompositeType)),  _
         System.ServiceModel.ServiceKnownTypeAttribute(GetType(Object()))>  _
        Function UploadDataArray(ByVal password As String, ByVal actionType As String, ByVal data() As Object) As Boolean
        
        ''' <summary>
        ''' The whole file travels as one byte array in one message, so the binding's maximum
        ''' message size caps the file size; dstDirAndFilePath names the destination on the service
        ''' side.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IServiceCalveza/UploadFileBytes", ReplyAction:="http://tempuri.org/IServiceCalveza/UploadFileBytesResponse")>  _
        Function UploadFileBytes(ByVal password As String, ByVal actionType As String, ByVal dstDirAndFilePath As String, ByVal bytes() As Byte) As Boolean
        
        ''' <summary>
        ''' Sends a 32-bit unsigned CRC value alongside the bytes; what it is checked against is
        ''' decided by the service.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IServiceCalveza/UploadFileBytesWithCrc", ReplyAction:="http://tempuri.org/IServiceCalveza/UploadFileBytesWithCrcResponse")>  _
        Function UploadFileBytesWithCrc(ByVal password As String, ByVal actionType As String, ByVal dstDirAndFilePath As String, ByVal bytes() As Byte, ByVal crc As UInteger) As Boolean
        
        <System.ServiceModel.OperationContractAttribute(Action:="http://tempuri.org/IServiceCalveza/UploadFileBytesWithByteNum", ReplyAction:="http://tempuri.org/IServiceCalveza/UploadFileBytesWithByteNumResponse")>  _
        Function UploadFileBytesWithByteNum(ByVal password As String, ByVal actionType As String, ByVal dstDirAndFilePath As String, ByVal bytes() As Byte, ByVal byteNum As Integer) As Boolean
        
    End Interface
    
End Namespace
