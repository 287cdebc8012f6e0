' Stand-in for Excel's Worksheet: an in-memory grid of Excel's size holding only the cells used.
Namespace Microsoft.Office.Interop.Excel
    Public Class Worksheet
        Public Const MaxRows As Integer = 1048576
        Public Const MaxColumns As Integer = 16384

        Public ReadOnly Property Parent As Workbook
        Private ReadOnly m_cells As New Dictionary(Of Long, Cell)
        Friend ReadOnly m_merged As New List(Of Range)

        Friend Sub New(wb As Workbook)
            Parent = wb
        End Sub

        Public ReadOnly Property Application As Application
            Get
                Return Parent.Application
            End Get
        End Property

        Public ReadOnly Property Cells As Range
            Get
                Return New Range(Me, 1, 1, MaxRows, MaxColumns)
            End Get
        End Property

        ''' <summary>
        ''' All rows; its Count is the sheet's row count.
        ''' </summary>
        Public ReadOnly Property Rows As Range
            Get
                Return New Range(Me, 1, 1, MaxRows, MaxColumns) With {.CountRows = True}
            End Get
        End Property

        ''' <summary>
        ''' A1-style address: "B3", "$B$3:C5", or areas joined by commas.
        ''' </summary>
        Public Function Range(Cell1 As Object) As Range
            Dim parts As New List(Of Range)
            For Each area As String In CStr(Cell1).Replace("$", "").ToUpper().Split(","c)
                Dim ends() As String = area.Trim().Split(":"c)
                Dim a As Integer() = ParseCell(ends(0))
                Dim b As Integer() = ParseCell(ends(ends.Length - 1))
                parts.Add(New Range(Me, Math.Min(a(0), b(0)), Math.Min(a(1), b(1)), Math.Max(a(0), b(0)), Math.Max(a(1), b(1))))
            Next
            If parts.Count = 1 Then Return parts(0)
            Return New Range(parts)
        End Function

        Private Shared Function ParseCell(s As String) As Integer()
            Dim m = Text.RegularExpressions.Regex.Match(s, "^([A-Z]{1,3})([0-9]+)$")
            If Not m.Success Then Throw New ArgumentException("Not a cell address: " & s)
            Dim col As Integer = 0
            For Each ch As Char In m.Groups(1).Value
                col = col * 26 + (AscW(ch) - 64)
            Next
            Return {CInt(m.Groups(2).Value), col}
        End Function

        ''' <summary>
        ''' The block from the first to the last cell that holds a value; A1 on an empty sheet.
        ''' </summary>
        Public ReadOnly Property UsedRange As Range
            Get
                Dim used = m_cells.Where(Function(kv) kv.Value.Value IsNot Nothing).Select(Function(kv) kv.Key - 1).ToList()
                If used.Count = 0 Then Return New Range(Me, 1, 1, 1, 1)
                Return New Range(Me, CInt(used.Min(Function(k) k \ MaxColumns)) + 1, CInt(used.Min(Function(k) k Mod MaxColumns)) + 1,
                                 CInt(used.Max(Function(k) k \ MaxColumns)) + 1, CInt(used.Max(Function(k) k Mod MaxColumns)) + 1)
            End Get
        End Property

        Public Sub Activate()
            Parent.m_activeSheet = Me
            Parent.Activate()
        End Sub

        Friend Function CellAt(row As Integer, col As Integer, create As Boolean) As Cell
            Dim key As Long = CLng(row - 1) * MaxColumns + col
            Dim c As Cell = Nothing
            If Not m_cells.TryGetValue(key, c) AndAlso create Then
                c = New Cell()
                m_cells(key) = c
            End If
            Return c
        End Function
    End Class

    ''' <summary>
    ''' One cell's content: its value and the formats set on it (by name, e.g. "Font.Bold").
    ''' </summary>
    Friend Class Cell
        Public Value As Object
        Public ReadOnly Props As New Dictionary(Of String, Object)

        ''' <summary>A new cell's formats, as Excel's; "Border.*" stands for each border.</summary>
        Public Shared ReadOnly Defaults As New Dictionary(Of String, Object) From {
            {"Font.Name", "Calibri"}, {"Font.Size", 11.0}, {"Font.Bold", False}, {"Font.Italic", False},
            {"Font.Underline", -4142}, {"Font.Color", 0L}, {"Font.ColorIndex", -4105},
            {"Interior.Color", 16777215L}, {"Interior.ColorIndex", -4142}, {"NumberFormat", "General"},
            {"Border.LineStyle", -4142}, {"Border.Weight", 2}, {"Border.Color", 0L}, {"Border.ColorIndex", -4105}}

        ''' <summary>Excel's first eight palette colours, by ColorIndex 1 to 8.</summary>
        Public Shared ReadOnly Palette() As Long = {0, 16777215, 255, 65280, 16711680, 65535, 16711935, 16776960}

        Public Function GetProp(key As String) As Object
            Dim v As Object = Nothing
            If Props.TryGetValue(key, v) Then Return v
            If key.StartsWith("Border") Then key = "Border" & key.Substring(key.IndexOf("."c))
            Return Defaults(key)
        End Function
    End Class
End Namespace
