' Stand-in for Excel's Range: a block of cells (or several areas) of a stand-in worksheet, working
' on the cells it covers.
Namespace Microsoft.Office.Interop.Excel
    <System.Reflection.DefaultMember("Item")>
    Public Class Range
        Implements IEnumerable

        Private ReadOnly m_sheet As Worksheet
        Friend ReadOnly Row1, Col1, Row2, Col2 As Integer
        ''' <summary>Other areas after the first; Nothing for one block.</summary>
        Friend ReadOnly m_parts As List(Of Range)
        Friend CountRows As Boolean

        Friend Sub New(sheet As Worksheet, r1 As Integer, c1 As Integer, r2 As Integer, c2 As Integer)
            m_sheet = sheet
            Row1 = r1 : Col1 = c1 : Row2 = r2 : Col2 = c2
        End Sub

        Friend Sub New(parts As List(Of Range))
            Me.New(parts(0).m_sheet, parts(0).Row1, parts(0).Col1, parts(0).Row2, parts(0).Col2)
            m_parts = parts
        End Sub

        Public ReadOnly Property Worksheet As Worksheet
            Get
                Return m_sheet
            End Get
        End Property

        Public ReadOnly Property Application As Application
            Get
                Return m_sheet.Application
            End Get
        End Property

        Public ReadOnly Property Row As Integer
            Get
                Return Row1
            End Get
        End Property

        Public ReadOnly Property Column As Integer
            Get
                Return Col1
            End Get
        End Property

        ''' <summary>
        ''' The areas of the range, each one block, counted from 1 as Excel counts them.
        ''' </summary>
        Public ReadOnly Property Areas As Areas
            Get
                Dim a As New Areas()
                If m_parts Is Nothing Then a.Add(Me) Else a.AddRange(m_parts)
                Return a
            End Get
        End Property

        ''' <summary>
        ''' The number of cells (of rows, for a sheet's Rows).
        ''' </summary>
        Public ReadOnly Property Count As Long
            Get
                If CountRows Then Return Row2 - Row1 + 1
                Return Areas.Sum(Function(a) CLng(a.Row2 - a.Row1 + 1) * (a.Col2 - a.Col1 + 1))
            End Get
        End Property

        Public ReadOnly Property Cells As Range
            Get
                Return Me
            End Get
        End Property

        ''' <summary>
        ''' The cell at (row, col) counted from the range's top-left cell; with one index, the cells
        ''' are counted row by row.
        ''' </summary>
        Default Public ReadOnly Property Item(RowIndex As Integer, Optional ColumnIndex As Object = Nothing) As Range
            Get
                Dim r As Integer = RowIndex, c As Integer
                If ColumnIndex Is Nothing Then
                    Dim width As Integer = Col2 - Col1 + 1
                    r = (RowIndex - 1) \ width + 1
                    c = (RowIndex - 1) Mod width + 1
                Else
                    c = CInt(ColumnIndex)
                End If
                Return New Range(m_sheet, Row1 + r - 1, Col1 + c - 1, Row1 + r - 1, Col1 + c - 1)
            End Get
        End Property

        Private Iterator Function EachCell() As IEnumerable(Of Range)
            For Each a As Range In Areas
                For r As Integer = a.Row1 To a.Row2
                    For c As Integer = a.Col1 To a.Col2
                        Yield New Range(m_sheet, r, c, r, c)
                    Next
                Next
            Next
        End Function

        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return EachCell().GetEnumerator()
        End Function

        Private ReadOnly Property IsOneCell As Boolean
            Get
                Return m_parts Is Nothing AndAlso Row1 = Row2 AndAlso Col1 = Col2
            End Get
        End Property

        Friend Function TopLeft(create As Boolean) As Cell
            Return m_sheet.CellAt(Row1, Col1, create)
        End Function

        ''' <summary>
        ''' One cell's value; for a block, a 1-based two-dimensional array. Setting a single value
        ''' fills every cell; setting an array spreads it over the block.
        ''' </summary>
        Public Property Value As Object
            Get
                If IsOneCell Then
                    Dim c As Cell = TopLeft(False)
                    Return If(c Is Nothing, Nothing, c.Value)
                End If
                Dim arr(,) As Object = CType(Array.CreateInstance(GetType(Object), {Row2 - Row1 + 1, Col2 - Col1 + 1}, {1, 1}), Object(,))
                For r As Integer = Row1 To Row2
                    For c As Integer = Col1 To Col2
                        Dim cel As Cell = m_sheet.CellAt(r, c, False)
                        If cel IsNot Nothing Then arr(r - Row1 + 1, c - Col1 + 1) = cel.Value
                    Next
                Next
                Return arr
            End Get
            Set(value As Object)
                Dim arr As Array = TryCast(value, Array)
                For Each cel As Range In EachCell()
                    If arr Is Nothing Then
                        cel.TopLeft(True).Value = value
                    ElseIf arr.Rank = 2 Then
                        cel.TopLeft(True).Value = arr.GetValue(cel.Row1 - Row1 + arr.GetLowerBound(0), cel.Col1 - Col1 + arr.GetLowerBound(1))
                    End If
                Next
            End Set
        End Property

        Friend Function GetProp(key As String) As Object
            Dim c As Cell = TopLeft(False)
            If c Is Nothing Then c = New Cell()
            Return c.GetProp(key)
        End Function

        Friend Sub SetProp(key As String, value As Object)
            For Each cel As Range In EachCell()
                cel.TopLeft(True).Props(key) = value
            Next
        End Sub

        ''' <summary>
        ''' An RGB colour; its ColorIndex becomes the nearest palette colour's, as in Excel.
        ''' </summary>
        Friend Sub SetColor(prefix As String, color As Long)
            Dim dist = Function(a As Long, b As Long) Math.Abs((a And 255) - (b And 255)) + Math.Abs((a >> 8 And 255) - (b >> 8 And 255)) + Math.Abs((a >> 16 And 255) - (b >> 16 And 255))
            Dim nearest As Integer = Enumerable.Range(0, Cell.Palette.Length).OrderBy(Function(i) dist(Cell.Palette(i), color)).First()
            SetProp(prefix & ".Color", color)
            SetProp(prefix & ".ColorIndex", nearest + 1)
        End Sub

        ''' <summary>
        ''' A palette colour, or automatic (-4105: black) or none (-4142: white, as Excel reports).
        ''' </summary>
        Friend Sub SetColorIndex(prefix As String, index As Integer)
            SetProp(prefix & ".ColorIndex", index)
            SetProp(prefix & ".Color", If(index = XlColorIndex.xlColorIndexNone, 16777215L, If(index > 0 AndAlso index <= Cell.Palette.Length, Cell.Palette(index - 1), 0L)))
        End Sub

        Public ReadOnly Property Font As Font
            Get
                Return New Font(Me)
            End Get
        End Property

        Public ReadOnly Property Interior As Interior
            Get
                Return New Interior(Me)
            End Get
        End Property

        Public ReadOnly Property Borders(Index As XlBordersIndex) As Border
            Get
                Return New Border(Me, Index)
            End Get
        End Property

        Public Property NumberFormat As Object
            Get
                Return GetProp("NumberFormat")
            End Get
            Set(value As Object)
                SetProp("NumberFormat", CStr(value))
            End Set
        End Property

        ''' <summary>
        ''' Merges the range into one area, keeping the top-left value, as Excel does.
        ''' </summary>
        Public Sub Merge()
            Dim v As Object = Value
            If Not IsOneCell Then
                v = CType(v, Object(,))(1, 1)
            End If
            For Each cel As Range In EachCell()
                Dim c As Cell = cel.TopLeft(False)
                If c IsNot Nothing Then c.Value = Nothing
            Next
            TopLeft(True).Value = v
            m_sheet.m_merged.Add(New Range(m_sheet, Row1, Col1, Row2, Col2))
        End Sub

        ''' <summary>
        ''' The merged area holding the top-left cell, or that cell alone.
        ''' </summary>
        Public ReadOnly Property MergeArea As Range
            Get
                For Each m As Range In m_sheet.m_merged
                    If m.Row1 <= Row1 AndAlso Row1 <= m.Row2 AndAlso m.Col1 <= Col1 AndAlso Col1 <= m.Col2 Then Return m
                Next
                Return New Range(m_sheet, Row1, Col1, Row1, Col1)
            End Get
        End Property

        ''' <summary>
        ''' True when the range lies within one merged area.
        ''' </summary>
        Public ReadOnly Property MergeCells As Boolean
            Get
                Dim m As Range = MergeArea
                Return (m.Row1 <> m.Row2 OrElse m.Col1 <> m.Col2) AndAlso Row2 <= m.Row2 AndAlso Col2 <= m.Col2
            End Get
        End Property

        Private Shared Function ColumnName(col As Integer) As String
            Dim s As String = ""
            While col > 0
                s = ChrW(65 + (col - 1) Mod 26) & s
                col = (col - 1) \ 26
            End While
            Return s
        End Function

        ''' <summary>
        ''' The A1 address, e.g. "$B$3:$C$5"; areas are joined by commas.
        ''' </summary>
        Public Function Address(Optional RowAbsolute As Object = True, Optional ColumnAbsolute As Object = True,
                                Optional ReferenceStyle As XlReferenceStyle = XlReferenceStyle.xlA1) As String
            If m_parts IsNot Nothing Then
                Return String.Join(",", m_parts.Select(Function(a) a.Address(RowAbsolute, ColumnAbsolute, ReferenceStyle)))
            End If
            Dim cr As String = If(RowAbsolute Is Nothing OrElse CBool(RowAbsolute), "$", "")
            Dim cc As String = If(ColumnAbsolute Is Nothing OrElse CBool(ColumnAbsolute), "$", "")
            Dim s As String = cc & ColumnName(Col1) & cr & Row1
            If Not IsOneCell Then s &= ":" & cc & ColumnName(Col2) & cr & Row2
            Return s
        End Function

        ''' <summary>
        ''' Ctrl+arrow from the top-left cell: to the far end of a filled run, else to the next
        ''' filled cell, else to the sheet's edge.
        ''' </summary>
        Public Function [End](Direction As XlDirection) As Range
            Dim dr As Integer = 0, dc As Integer = 0
            Select Case Direction
                Case XlDirection.xlUp : dr = -1
                Case XlDirection.xlDown : dr = 1
                Case XlDirection.xlToLeft : dc = -1
                Case Else : dc = 1
            End Select
            Dim r As Integer = Row1, c As Integer = Col1
            Dim inside = Function(rr As Integer, cc As Integer) rr >= 1 AndAlso cc >= 1 AndAlso rr <= Worksheet.MaxRows AndAlso cc <= Worksheet.MaxColumns
            Dim filled = Function(rr As Integer, cc As Integer)
                             Dim cel As Cell = m_sheet.CellAt(rr, cc, False)
                             Return cel IsNot Nothing AndAlso cel.Value IsNot Nothing AndAlso CStr(cel.Value) <> ""
                         End Function
            If inside(r + dr, c + dc) AndAlso filled(r, c) AndAlso filled(r + dr, c + dc) Then
                While inside(r + dr, c + dc) AndAlso filled(r + dr, c + dc)
                    r += dr : c += dc
                End While
            Else
                While inside(r + dr, c + dc)
                    r += dr : c += dc
                    If filled(r, c) Then Exit While
                End While
            End If
            Return New Range(m_sheet, r, c, r, c)
        End Function

        ''' <summary>
        ''' The same-sized block moved by the given rows and columns.
        ''' </summary>
        Public Function Offset(Optional RowOffset As Integer = 0, Optional ColumnOffset As Integer = 0) As Range
            Return New Range(m_sheet, Row1 + RowOffset, Col1 + ColumnOffset, Row2 + RowOffset, Col2 + ColumnOffset)
        End Function

        ''' <summary>
        ''' Marks the range for pasting, as Ctrl+C does.
        ''' </summary>
        Public Function Copy() As Object
            Application.m_copied = Me
            Application.CutCopyMode = XlCutCopyMode.xlCopy
            Return True
        End Function

        ''' <summary>
        ''' Pastes the marked range at this range's top-left cell: its values, its number formats,
        ''' its other formats, as the paste type says.
        ''' </summary>
        Public Function PasteSpecial(Optional Paste As XlPasteType = XlPasteType.xlPasteAll,
                                     Optional Operation As XlPasteSpecialOperation = XlPasteSpecialOperation.xlPasteSpecialOperationNone,
                                     Optional SkipBlanks As Object = Nothing, Optional Transpose As Object = Nothing) As Object
            Dim src As Range = Application.m_copied
            If src Is Nothing Then Throw New InvalidOperationException("Nothing is marked for pasting.")
            Dim values As Boolean = Paste <> XlPasteType.xlPasteFormats
            Dim numberFormats As Boolean = Paste <> XlPasteType.xlPasteValues
            Dim others As Boolean = Paste = XlPasteType.xlPasteAll OrElse Paste = XlPasteType.xlPasteFormats
            For Each cel As Range In src
                Dim from As Cell = cel.TopLeft(False)
                If from Is Nothing Then from = New Cell()
                Dim dest As Cell = m_sheet.CellAt(Row1 + cel.Row1 - src.Row1, Col1 + cel.Col1 - src.Col1, True)
                If values Then dest.Value = from.Value
                For Each kv In from.Props
                    If If(kv.Key = "NumberFormat", numberFormats, others) Then dest.Props(kv.Key) = kv.Value
                Next
                If numberFormats AndAlso Not from.Props.ContainsKey("NumberFormat") Then dest.Props.Remove("NumberFormat")
            Next
            Return True
        End Function

        ''' <summary>
        ''' Makes the range Excel's selection.
        ''' </summary>
        Public Function [Select]() As Object
            Application.SelectRange(Me)
            Return True
        End Function
    End Class

    ''' <summary>
    ''' Stand-in for Excel's Areas: the blocks of a range, where Areas(1) is the first.
    ''' </summary>
    Public Class Areas
        Inherits List(Of Range)

        Default Public Shadows ReadOnly Property Item(Index As Integer) As Range
            Get
                Return MyBase.Item(Index - 1)
            End Get
        End Property
    End Class
End Namespace
