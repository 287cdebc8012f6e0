' Declares the COM add-in interface that Form1 uses, embedded by type identity. Its Description is
' the default member.
Namespace Microsoft.Office.Core
<System.Runtime.InteropServices.ComImport(),  _
 System.Runtime.InteropServices.Guid("000C033A-0000-0000-C000-000000000046"),  _
 System.Runtime.InteropServices.TypeIdentifier,  _
 System.Reflection.DefaultMember("Description")>  _
Public Interface COMAddIn
    Inherits _IMsoDispObj
    
    <System.Runtime.InteropServices.DispId(0)>  _
    Property Description() As <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)> String
    
    ''' <summary>
    ''' Form1 sets this to False and then True to unload and reload the add-in in Excel.
    ''' </summary>
    <System.Runtime.InteropServices.DispId(6)>  _
    Property Connect() As Boolean
 
End Interface
End Namespace
