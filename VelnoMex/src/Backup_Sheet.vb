''' <summary>
''' Keeps the last tool change's backup (each cell's value, or its format) and registers it with
''' Excel's undo, which calls back VelnoMex_UndoCall on the add-in's automation object.
''' </summary>
Module Backup_Sheet
    Public g_EnableUndo As Boolean = True

    Private m_bakType As BakType
    Private m_bakRng As Excel.Range
    Private m_bakCells As New List(Of Object)

    Public Sub Backup_RngValue(ByVal rng As Excel.Range)
        m_bakType = BakType.RngValue
        m_bakRng = rng
        m_bakCells.Clear()
        For Each c As Excel.Range In rng
            m_bakCells.Add(c.Value)
        Next
    End Sub

    Public Sub Backup_RngFmt(ByVal rng As Excel.Range)
        m_bakType = BakType.RangeFormat
        m_bakRng = rng
        m_bakCells.Clear()
        For Each c As Excel.Range In rng
            Dim fmt As New InputFmt
            fmt.name = c.Font.Name
            fmt.Size = c.Font.Size
            fmt.Bold = c.Font.Bold
            fmt.Italic = c.Font.Italic
            fmt.Underline = c.Font.Underline
            fmt.Color = c.Font.Color
            fmt.ColorIndex = c.Font.ColorIndex
            fmt.BkColor = c.Interior.Color
            fmt.BkColorIndex = c.Interior.ColorIndex
            fmt.NumberFormat = c.NumberFormat
            For idx As Integer = Excel.XlBordersIndex.xlDiagonalDown To Excel.XlBordersIndex.xlEdgeRight
                Dim bd As New InputFmt_Border
                bd.BorderIndex = idx
                bd.lineStyle = c.Borders(idx).LineStyle
                bd.weight = c.Borders(idx).Weight
                bd.color = c.Borders(idx).Color
                bd.colorIndex = c.Borders(idx).ColorIndex
                fmt.borderList.Add(bd)
            Next
            m_bakCells.Add(fmt)
        Next
    End Sub

    ''' <summary>
    ''' Registers the backup with Excel's undo under the tool's name.
    ''' </summary>
    Public Sub Backup_DoOK(ByVal name As String)
        GLB.xlApp.OnUndo(name, "VelnoMex_UndoCall")
    End Sub

    ''' <summary>
    ''' Puts the backed-up values or formats back, once; False when there is no backup.
    ''' </summary>
    Public Function Backup_Restore() As Boolean
        If m_bakRng Is Nothing Then Return False
        Dim i As Integer = 0
        For Each c As Excel.Range In m_bakRng
            If m_bakType = BakType.RngValue Then
                c.Value = m_bakCells(i)
            Else
                Fmt_Apply(c, m_bakCells(i))
            End If
            i += 1
        Next
        m_bakRng = Nothing
        Return True
    End Function
End Module
