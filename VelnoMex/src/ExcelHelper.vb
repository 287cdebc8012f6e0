Module ExcelHelper
    ''' <summary>
    ''' The most cells that a tool works on (and backs up) at once.
    ''' </summary>
    Public Const g_MaxToolCells As Long = 100000

    Public Function IsTooManyCells(ByVal rng As Excel.Range) As Boolean
        Return rng.Count > g_MaxToolCells
    End Function
End Module
