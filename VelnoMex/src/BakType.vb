''' <summary>
''' Integer-backed enumeration numbering four kinds, from File as 0 to Range as 3.
''' </summary>
Public Enum BakType As Integer
    File = 0
    RngValue = 1
    RangeFormat = 2
    Range = 3
End Enum
