''' <summary>
''' The Windows functions the add-in calls.
''' </summary>
Module API
    ''' <summary>
    ''' Declared Auto, so the Unicode form of the kernel32 function is bound on Windows.
    ''' </summary>
    Public Declare Auto Sub OutputDebugString Lib "kernel32" (ByVal lpOutputString As String)
    ''' <summary>
    ''' The returned Short is negative while the key is held down.
    ''' </summary>
    Public Declare Function GetAsyncKeyState Lib "user32" (ByVal vKey As Integer) As Short
    Public Declare Function GetActiveWindow Lib "user32" () As Integer
    ''' <summary>
    ''' Windows posts WM_HOTKEY to hWnd with id in wParam.
    ''' </summary>
    Public Declare Function RegisterHotKey Lib "user32" (ByVal hWnd As IntPtr, ByVal id As Integer, ByVal fsModifiers As Integer, ByVal vk As Integer) As Boolean
    Public Declare Function UnregisterHotKey Lib "user32" (ByVal hWnd As IntPtr, ByVal id As Integer) As Boolean
End Module
