' Defines a client proxy for a WCF service that exposes the IServiceCalveza contract, together
' with the data contract type CompositeType that travels over it. CompositeType carries one
' Boolean and one String. It raises PropertyChanged only when a setter actually changes a value,
' and it keeps unknown incoming members in ExtensionData so they survive a round trip.
' ServiceCalvezaClient inherits ClientBase(Of IServiceCalveza): a constructor picks the endpoint
' configuration, binding or address, and each operation forwards its arguments unchanged to the
' channel and returns the service's answer unchanged.
Option Strict On
Option Explicit On


Namespace CalvezaServReference
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="CompositeType", [Namespace]:="http://schemas.datacontract.org/2004/07/CalvezaService"),  _
     System.SerializableAttribute()>  _
    Public Class CompositeType
        Inherits Object
        Implements System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged
        
        ''' <summary>
        ''' Holds members that arrive on the wire but that this contract does not declare, so
        ''' sending the object back keeps them. It is excluded from binary serialization because it
        ''' only matters to the data contract serializer.
        ''' </summary>
        <System.NonSerializedAttribute()>  _
        Private extensionDataField As System.Runtime.Serialization.ExtensionDataObject
        
        ''' <summary>
        ''' OptionalField lets binary deserialization of a stream that lacks this member succeed,
        ''' and the field then keeps its default of False.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private BoolValueField As Boolean
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private StringValueField As String
        
        <Global.System.ComponentModel.BrowsableAttribute(false)>  _
        Public Property ExtensionData() As System.Runtime.Serialization.ExtensionDataObject Implements System.Runtime.Serialization.IExtensibleDataObject.ExtensionData
            Get
                Return Me.extensionDataField
            End Get
            Set
                Me.extensionDataField = value
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property BoolValue() As Boolean
            Get
                Return Me.BoolValueField
            End Get
            Set
                ' Assigning the value the property already holds raises no event, so bound
                ' controls are not refreshed and handlers that write the value back cannot loop.
                If (Me.BoolValueField.Equals(value) <> true) Then
                    Me.BoolValueField = value
                    Me.RaisePropertyChanged("BoolValue")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute()>  _
        Public Property StringValue() As String
            Get
                Return Me.StringValueField
            End Get
            Set
                ' This compares references, not text, so a different string instance with equal
                ' content still counts as a change and raises the event; assigning Nothing over
                ' Nothing raises nothing.
                If (Object.ReferenceEquals(Me.StringValueField, value) <> true) Then
                    Me.StringValueField = value
                    Me.RaisePropertyChanged("StringValue")
                End If
            End Set
        End Property
        
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        ''' <summary>
        ''' Both setters route through here with their property name. If no handler is attached,
        ''' RaiseEvent does nothing.
        ''' </summary>
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class
    
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute()>  _
    Public Class ServiceCalvezaClient
        Inherits System.ServiceModel.ClientBase(Of IServiceCalveza)
        Implements IServiceCalveza
        
        ''' <summary>
        ''' Takes the endpoint for IServiceCalveza from the application configuration file, so that
        ''' file must describe exactly one such endpoint.
        ''' </summary>
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal endpointConfigurationName As String)
            MyBase.New(endpointConfigurationName)
        End Sub
        
        Public Sub New(ByVal endpointConfigurationName As String, ByVal remoteAddress As String)
            MyBase.New(endpointConfigurationName, remoteAddress)
        End Sub
        
        Public Sub New(ByVal endpointConfigurationName As String, ByVal remoteAddress As System.ServiceModel.EndpointAddress)
            MyBase.New(endpointConfigurationName, remoteAddress)
        End Sub
        
        ''' <summary>
        ''' Needs no configuration file at all, because the caller supplies both the binding and the
        ''' address.
        ''' </summary>
        Public Sub New(ByVal binding As System.ServiceModel.Channels.Binding, ByVal remoteAddress As System.ServiceModel.EndpointAddress)
            MyBase.New(binding, remoteAddress)
        End Sub
        
        ''' <summary>
        ''' Every operation below follows this pattern: the call goes through ClientBase's channel,
        ''' which opens on first use, and transport or service faults reach the caller as
        ''' exceptions.
        ''' </summary>
        Public Function GetData(ByVal value As Integer) As String Implements IServiceCalveza.GetData
            Return MyBase.Channel.GetData(value)
        End Function
        
        Public Function GetDataUsingDataContract(ByVal composite As CompositeType) As CompositeType Implements IServiceCalveza.GetDataUsingDataContract
            Return MyBase.Channel.GetDataUsingDataContract(composite)
        End Function
        
        Public Function UploadData(ByVal password As String, ByVal actionType As String, ByVal data As Object) As Boolean Implements IServiceCalveza.UploadData
            Return MyBase.Channel.UploadData(password, actionType, data)
        End Function
        
        Public Function DownloadData(ByVal password As String, ByVal actionType As String, ByVal param As Object) As Object Implements IServiceCalveza.DownloadData
            Return MyBase.Channel.DownloadData(password, actionType, param)
        End Function
        
        Public Function UploadDataArray(ByVal password As String, ByVal actionType As String, ByVal data() As Object) As Boolean Implements IServiceCalveza.UploadDataArray
            Return MyBase.Channel.UploadDataArray(password, actionType, data)
        End Function
        
        Public Function UploadFileBytes(ByVal password As String, ByVal actionType As String, ByVal dstDirAndFilePath As String, ByVal bytes() As Byte) As Boolean Implements IServiceCalveza.UploadFileBytes
            Return MyBase.Channel.UploadFileBytes(password, actionType, dstDirAndFilePath, bytes)
        End Function
        
        ''' <summary>
        ''' The crc value is passed through as given; nothing here computes it from bytes, so the
        ''' caller must supply a matching checksum.
        ''' </summary>
        Public Function UploadFileBytesWithCrc(ByVal password As String, ByVal actionType As String, ByVal dstDirAndFilePath As String, ByVal bytes() As Byte, ByVal crc As UInteger) As Boolean Implements IServiceCalveza.UploadFileBytesWithCrc
            Return MyBase.Channel.UploadFileBytesWithCrc(password, actionType, dstDirAndFilePath, bytes, crc)
        End Function
        
        ''' <summary>
        ''' byteNum is sent alongside the array without being checked against bytes.Length here.
        ''' </summary>
        Public Function UploadFileBytesWithByteNum(ByVal password As String, ByVal actionType As String, ByVal dstDirAndFilePath As String, ByVal bytes() As Byte, ByVal byteNum As Integer) As Boolean Implements IServiceCalveza.UploadFileBytesWithByteNum
            Return MyBase.Channel.UploadFileBytesWithByteNum(password, actionType, dstDirAndFilePath, bytes, byteNum)
        End Function
    End Class
End Namespace
