Namespace AddinHelper
''' <summary>
''' The helper's debug print, the same as the add-in's Comm.PR.
''' </summary>
Module dbg
    Private Declare Auto Sub OutputDebugString Lib "kernel32" (ByVal lpOutputString As String)

    Public Sub PR(dbgOutput As String)

        On Error Resume Next
        OutputDebugString(dbgOutput)

    End Sub
End Module
End Namespace
