Namespace Microsoft.Office.Core
''' <summary>
''' The embedded Office interop interface that COMAddIn and COMAddIns inherit; no member is called.
''' </summary>
<System.Runtime.InteropServices.ComImport(),  _
 System.Runtime.InteropServices.Guid("000C0300-0000-0000-C000-000000000046"),  _
 System.Runtime.InteropServices.TypeIdentifier>  _
Public Interface _IMsoDispObj
End Interface
End Namespace
