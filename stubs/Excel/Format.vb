' Stand-in for Excel's Font, Interior and Border objects: views over the cells of a stand-in range
' that read the top-left cell and write every cell.
Namespace Microsoft.Office.Interop.Excel
    ''' <summary>
    ''' Every getter here reads only the range's top-left cell, so a range whose cells differ gives
    ''' that cell's setting, unlike Excel, which gives Null for a mixed range.
    ''' </summary>
    Public Class Font
        Friend ReadOnly m_range As Range
        Friend Sub New(r As Range)
            m_range = r
        End Sub

        Public Property Name As Object
            Get
                Return m_range.GetProp("Font.Name")
            End Get
            Set(value As Object)
                m_range.SetProp("Font.Name", value)
            End Set
        End Property

        Public Property Size As Object
            Get
                Return m_range.GetProp("Font.Size")
            End Get
            Set(value As Object)
                m_range.SetProp("Font.Size", CDbl(value))
            End Set
        End Property

        Public Property Bold As Object
            Get
                Return m_range.GetProp("Font.Bold")
            End Get
            Set(value As Object)
                m_range.SetProp("Font.Bold", CBool(value))
            End Set
        End Property

        Public Property Italic As Object
            Get
                Return m_range.GetProp("Font.Italic")
            End Get
            Set(value As Object)
                m_range.SetProp("Font.Italic", CBool(value))
            End Set
        End Property

        Public Property Underline As Object
            Get
                Return m_range.GetProp("Font.Underline")
            End Get
            Set(value As Object)
                m_range.SetProp("Font.Underline", CInt(value))
            End Set
        End Property

        Public Property Color As Object
            Get
                Return m_range.GetProp("Font.Color")
            End Get
            Set(value As Object)
                m_range.SetColor("Font", CLng(value))
            End Set
        End Property

        Public Property ColorIndex As Object
            Get
                Return m_range.GetProp("Font.ColorIndex")
            End Get
            Set(value As Object)
                m_range.SetColorIndex("Font", CInt(value))
            End Set
        End Property
    End Class

    ''' <summary>
    ''' As with Font, Color and ColorIndex report the top-left cell alone, where Excel gives Null
    ''' for cells that differ.
    ''' </summary>
    Public Class Interior
        Private ReadOnly m_range As Range
        Friend Sub New(r As Range)
            m_range = r
        End Sub

        Public Property Color As Object
            Get
                Return m_range.GetProp("Interior.Color")
            End Get
            Set(value As Object)
                m_range.SetColor("Interior", CLng(value))
            End Set
        End Property

        Public Property ColorIndex As Object
            Get
                Return m_range.GetProp("Interior.ColorIndex")
            End Get
            Set(value As Object)
                m_range.SetColorIndex("Interior", CInt(value))
            End Set
        End Property
    End Class

    ''' <summary>
    ''' One border of a range's cells: an edge or diagonal of each cell, or the lines between them.
    ''' </summary>
    Public Class Border
        Private ReadOnly m_range As Range
        Private ReadOnly m_key As String
        Friend Sub New(r As Range, index As XlBordersIndex)
            m_key = "Border" & CInt(index)
            Select Case index
                Case XlBordersIndex.xlEdgeTop : r = New Range(r.Worksheet, r.Row1, r.Col1, r.Row1, r.Col2)
                Case XlBordersIndex.xlEdgeBottom : r = New Range(r.Worksheet, r.Row2, r.Col1, r.Row2, r.Col2)
                Case XlBordersIndex.xlEdgeLeft : r = New Range(r.Worksheet, r.Row1, r.Col1, r.Row2, r.Col1)
                Case XlBordersIndex.xlEdgeRight : r = New Range(r.Worksheet, r.Row1, r.Col2, r.Row2, r.Col2)
                Case XlBordersIndex.xlInsideHorizontal
                    m_key = "Border" & CInt(XlBordersIndex.xlEdgeBottom)
                    r = If(r.Row2 > r.Row1, New Range(r.Worksheet, r.Row1, r.Col1, r.Row2 - 1, r.Col2), Nothing)
                Case XlBordersIndex.xlInsideVertical
                    m_key = "Border" & CInt(XlBordersIndex.xlEdgeRight)
                    r = If(r.Col2 > r.Col1, New Range(r.Worksheet, r.Row1, r.Col1, r.Row2, r.Col2 - 1), Nothing)
            End Select
            m_range = r
        End Sub

        ''' <summary>
        ''' Reads only the first cell of the edge or inner block, so cells with differing borders
        ''' give that cell's setting rather than Excel's Null.
        ''' </summary>
        Private Function Read(prop As String) As Object
            If m_range Is Nothing Then Return Cell.Defaults("Border." & prop)
            Return m_range.GetProp(m_key & "." & prop)
        End Function

        Public Property LineStyle As Object
            Get
                Return Read("LineStyle")
            End Get
            Set(value As Object)
                If m_range IsNot Nothing Then m_range.SetProp(m_key & ".LineStyle", CInt(value))
            End Set
        End Property

        Public Property Weight As Object
            Get
                Return Read("Weight")
            End Get
            Set(value As Object)
                If m_range IsNot Nothing Then m_range.SetProp(m_key & ".Weight", CInt(value))
            End Set
        End Property

        Public Property Color As Object
            Get
                Return Read("Color")
            End Get
            Set(value As Object)
                If m_range IsNot Nothing Then m_range.SetColor(m_key, CLng(value))
            End Set
        End Property

        Public Property ColorIndex As Object
            Get
                Return Read("ColorIndex")
            End Get
            Set(value As Object)
                If m_range IsNot Nothing Then m_range.SetColorIndex(m_key, CInt(value))
            End Set
        End Property
    End Class
End Namespace
