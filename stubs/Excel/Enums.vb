' Stand-in for Excel's interop enumerations: the members the project names, with Excel's own values.
Namespace Microsoft.Office.Interop.Excel
    Public Enum XlReferenceStyle
        xlA1 = 1
        xlR1C1 = -4150
    End Enum

    Public Enum XlDirection
        xlDown = -4121
        xlToLeft = -4159
        xlToRight = -4161
        xlUp = -4162
    End Enum

    Public Enum XlCalculation
        xlCalculationAutomatic = -4105
        xlCalculationManual = -4135
        xlCalculationSemiautomatic = 2
    End Enum

    Public Enum XlBordersIndex
        xlDiagonalDown = 5
        xlDiagonalUp = 6
        xlEdgeLeft = 7
        xlEdgeTop = 8
        xlEdgeBottom = 9
        xlEdgeRight = 10
        xlInsideVertical = 11
        xlInsideHorizontal = 12
    End Enum

    Public Enum XlWindowState
        xlMaximized = -4137
        xlMinimized = -4140
        xlNormal = -4143
    End Enum

    Public Enum XlCutCopyMode
        xlCopy = 1
        xlCut = 2
    End Enum

    Public Enum XlPasteType
        xlPasteAll = -4104
        xlPasteFormats = -4122
        xlPasteValues = -4163
        xlPasteValuesAndNumberFormats = 12
    End Enum

    Public Enum XlColorIndex
        xlColorIndexAutomatic = -4105
        xlColorIndexNone = -4142
    End Enum

    ''' <summary>
    ''' Only the none style is defined here, while Excel's enumeration also has xlContinuous (1) and
    ''' the other line styles.
    ''' </summary>
    Public Enum XlLineStyle
        xlLineStyleNone = -4142
    End Enum

    Public Enum XlPasteSpecialOperation
        xlPasteSpecialOperationNone = -4142
    End Enum
End Namespace
