' Declares COM interop views of the Windows Installer automation objects, bound late through
' IDispatch. Only the members used to query a package are declared. The call chain is
' Installer.OpenDatabase, then Database.OpenView with an SQL string, then View.Execute, then
' View.Fetch repeated for each Record; each Record's fields are read through StringData.
Imports WelmeLix
Namespace Global.WindowsInstaller
    
    ''' <summary>
    ''' The GUID and the IDispatch interface type bind this declaration to the installer's own
    ''' interface, so neither may be edited.
    ''' </summary>
    <System.Runtime.InteropServices.ComImportAttribute(),  _
     System.Runtime.InteropServices.GuidAttribute("000C109D-0000-0000-C000-000000000046"),  _
     System.Runtime.InteropServices.InterfaceTypeAttribute(System.Runtime.InteropServices.ComInterfaceType.InterfaceIsIDispatch)>  _
    Public Interface Database
        
        ''' <summary>
        ''' Calls go through IDispatch by DispId, so each DispId must match the installer's dispatch
        ''' ID or a different member is invoked.
        ''' </summary>
        <System.Runtime.InteropServices.DispIdAttribute(3)>  _
        Function OpenView(<System.Runtime.InteropServices.InAttribute(),  _
                    System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)> ByVal Sql As String) As <System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Interface)> View
        
    End Interface
    
    <System.Runtime.InteropServices.ComImportAttribute(),  _
     System.Runtime.InteropServices.GuidAttribute("000C1090-0000-0000-C000-000000000046"),  _
     System.Runtime.InteropServices.InterfaceTypeAttribute(System.Runtime.InteropServices.ComInterfaceType.InterfaceIsIDispatch)>  _
    Public Interface Installer
        
        ''' <summary>
        ''' OpenMode is marshalled as a VARIANT, which is why it is typed Object: it accepts either
        ''' a numeric mode or a path string.
        ''' </summary>
        <System.Runtime.InteropServices.DispIdAttribute(4)>  _
        Function OpenDatabase(<System.Runtime.InteropServices.InAttribute(),  _
                    System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)> ByVal DatabasePath As String, <System.Runtime.InteropServices.InAttribute(),  _
                    System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Struct)> ByVal OpenMode As Object) As <System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Interface)> Database
        
    End Interface
    
    <System.Runtime.InteropServices.ComImportAttribute(),  _
     System.Runtime.InteropServices.GuidAttribute("000C1093-0000-0000-C000-000000000046"),  _
     System.Runtime.InteropServices.InterfaceTypeAttribute(System.Runtime.InteropServices.ComInterfaceType.InterfaceIsIDispatch)>  _
    Public Interface Record
        
        <System.Runtime.InteropServices.DispIdAttribute(0)>  _
        ReadOnly Property FieldCount() As Integer
        
        ''' <summary>
        ''' The default property, so record(1) reads field 1; installer record fields are numbered
        ''' from 1, with 0 reserved.
        ''' </summary>
        <System.Runtime.InteropServices.DispIdAttribute(1)>  _
        Default Property StringData(<System.Runtime.InteropServices.InAttribute()> ByVal Field As Integer) As <System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.BStr)> String
    End Interface
    
    <System.Runtime.InteropServices.ComImportAttribute(),  _
     System.Runtime.InteropServices.GuidAttribute("000C109C-0000-0000-C000-000000000046"),  _
     System.Runtime.InteropServices.InterfaceTypeAttribute(System.Runtime.InteropServices.ComInterfaceType.InterfaceIsIDispatch)>  _
    Public Interface View
        
        ''' <summary>
        ''' Params, when given, supplies values for the ? markers in the view's SQL; with no markers
        ''' it may be left as Nothing.
        ''' </summary>
        <System.Runtime.InteropServices.DispIdAttribute(1)>  _
        Sub Execute(<System.Runtime.InteropServices.InAttribute(),  _
                    System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Interface)> Optional ByVal Params As Record = Nothing)
        
        ''' <summary>
        ''' Returns the next result row, and Nothing once the rows are exhausted, so a fetch loop
        ''' stops on Nothing.
        ''' </summary>
        <System.Runtime.InteropServices.DispIdAttribute(2)>  _
        Function Fetch() As <System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Interface)> Record
    End Interface
    
End Namespace
