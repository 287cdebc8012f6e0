' ComVisible(True) lets COM clients call ImportData and VelnoMex_UndoCall, which returns an
' untyped Object.
Imports System.Runtime.InteropServices
Imports System.Security.Permissions

<ComVisible(True)>
Public Interface IAddInUtilities
    Sub ImportData()
    Function VelnoMex_UndoCall() As Object
End Interface
