''' <summary>
''' Integer-backed enumeration choosing a language, with English as 0 and Chinese as 1.
''' </summary>
Public Enum LanType As Integer
    English = 0
    Chinese = 1
End Enum
