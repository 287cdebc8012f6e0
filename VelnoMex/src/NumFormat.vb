' Applies a stored number, currency or date format to the part of the Excel selection that lies
' inside its sheet's used range. ReadNumFmt loads three strings from the VB settings store in the
' order number, currency, date. NumFmt_Init caches them in m_list on first use, and each button
' handler reads its own slot, using a built-in format when that slot is empty. WriteNumFmt saves
' the same three slots but leaves the cache alone, so NumFmt_Init_Force must run afterwards for
' the handlers to see new values.
Imports Excel = Microsoft.Office.Interop.Excel

Module NumFormat

    ''' <summary>
    ''' Cached formats: index 0 number, 1 currency, 2 date. It stays Nothing until NumFmt_Init or
    ''' NumFmt_Init_Force runs.
    ''' </summary>
    Dim m_list As List(Of String) = Nothing
    Dim m_AppName As String = "Audit"
    Private Sub NumFmt_Init()
        On Error Resume Next
        If m_list Is Nothing Then
            m_list = ReadNumFmt()
        End If
    End Sub
    Public Sub NumFmt_Init_Force()
        On Error Resume Next
        m_list = ReadNumFmt()
    End Sub
    Public Sub btn_FormatNum()
        On Error Resume Next
        NumFmt_Init()
        ' ReadNumFmt always builds three entries, so any other count means the list did not load,
        ' and nothing is formatted.
        If m_list.Count <> 3 Then

            Exit Sub
        End If
        Dim fmt As String

        fmt = m_list(0)
        ' An unsaved setting reads back as "", so a never-saved number format applies 0.00.
        If fmt = "" Then
            fmt = "0.00"
        End If
        Dim rng As Excel.Range = GLB.xlApp.Selection

        Dim sheet As Excel.Worksheet = rng.Worksheet
        ' Selected cells outside the used range are dropped. A selection lying wholly outside it
        ' intersects to Nothing, and a message is shown instead.
        rng = GLB.xlApp.Intersect(sheet.UsedRange, rng)

        If rng Is Nothing Then
            Comm.MSGTT("请选择有效区域")
            Exit Sub
        End If

        ' Backup_RngFmt receives the range while it still has its old formats. Backup_DoOK follows
        ' the change, labelled with the operation.
        Backup_Sheet.Backup_RngFmt(rng)
        rng.NumberFormat = fmt
        Backup_Sheet.Backup_DoOK("格式化数字格式")
    End Sub

    Public Sub btn_FormatNum_currence()
        On Error Resume Next
        NumFmt_Init()
        If m_list.Count <> 3 Then

            Exit Sub
        End If
        Dim fmt As String

        Dim rng As Excel.Range
        fmt = m_list(1)
        If fmt = "" Then
            fmt = "$#,##0.00"
        End If
        rng = GLB.xlApp.Selection
        Dim sheet As Excel.Worksheet = rng.Worksheet
        rng = GLB.xlApp.Intersect(sheet.UsedRange, rng)
        If rng Is Nothing Then
            Comm.MSGTT("请选择有效区域")
            Exit Sub
        End If
        Backup_Sheet.Backup_RngFmt(rng)

        rng.NumberFormat = fmt
        Backup_Sheet.Backup_DoOK("格式化货币格式")
    End Sub

    Public Sub btn_FormatNum_date()
        On Error Resume Next
        NumFmt_Init()
        If m_list.Count <> 3 Then

            Exit Sub
        End If
        Dim fmt As String
        Dim rng As Excel.Range
        ' The format saved under the key TimeFmt is used as the date format.
        fmt = m_list(2)
        If fmt = "" Then
            fmt = "m/d/yyyy"
        End If

        rng = GLB.xlApp.Selection
        Dim sheet As Excel.Worksheet = rng.Worksheet
        rng = GLB.xlApp.Intersect(sheet.UsedRange, rng)

        If rng Is Nothing Then
            Comm.MSGTT("请选择有效区域")
            Exit Sub
        End If
        Backup_Sheet.Backup_RngFmt(rng)

        rng.NumberFormat = fmt
        Backup_Sheet.Backup_DoOK("格式化日期格式")
    End Sub

    Public Function ReadNumFmt() As List(Of String)
        On Error Resume Next

        Dim fmt As String
        Dim fmt2 As String
        Dim fmt3 As String
        fmt = GetSetting(m_AppName, "NumberFormat", "NumberFmt", "")
        fmt2 = GetSetting(m_AppName, "NumberFormat", "CurrencyFmt", "")
        fmt3 = GetSetting(m_AppName, "NumberFormat", "TimeFmt", "")
        ReadNumFmt = New List(Of String)
        ReadNumFmt.Add(fmt)
        ReadNumFmt.Add(fmt2)
        ReadNumFmt.Add(fmt3)
    End Function


    Public Function WriteNumFmt(ByVal lst As List(Of String)) As Object
        On Error Resume Next
        ' Exactly three strings are required, in number, currency, date order. Any other count
        ' saves nothing and returns False.
        If lst.Count <> 3 Then
            Return False
        End If
        SaveSetting(m_AppName, "NumberFormat", "NumberFmt", lst(0))
        SaveSetting(m_AppName, "NumberFormat", "CurrencyFmt", lst(1))
        SaveSetting(m_AppName, "NumberFormat", "TimeFmt", lst(2))
        Return True
    End Function
End Module
