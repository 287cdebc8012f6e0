''' <summary>
''' The Windows functions the add-in calls.
''' </summary>
Module API
    Public Declare Auto Sub OutputDebugString Lib "kernel32" (ByVal lpOutputString As String)
    Public Declare Function GetAsyncKeyState Lib "user32" (ByVal vKey As Integer) As Short
End Module
