' Declares Office's COM add-in collection for embedded interop, enumerable through IEnumerable and
' indexed through Item.
Namespace Microsoft.Office.Core
<System.Runtime.InteropServices.ComImport(),  _
 System.Runtime.InteropServices.Guid("000C0339-0000-0000-C000-000000000046"),  _
 System.Runtime.InteropServices.TypeIdentifier,  _
 System.Reflection.DefaultMember("Item")>  _
Public Interface COMAddIns
    Inherits _IMsoDispObj
    Inherits System.Collections.IEnumerable
    
    ''' <summary>
    ''' The index is passed as a VARIANT, and Form1 passes the add-in name as a string.
    ''' </summary>
    <System.Runtime.InteropServices.DispId(0)>  _
    Function Item(<System.Runtime.InteropServices.[In](),  _
     System.Runtime.InteropServices.MarshalAsAttribute(System.Runtime.InteropServices.UnmanagedType.Struct)> ByRef Index As Object) As <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)> COMAddIn
End Interface
End Namespace
