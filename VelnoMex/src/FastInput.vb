' Keeps eight user-defined text snippets and eight cell formats in the Visual Basic settings store
' (app name "Audit"), loads them into module lists, and serves the Excel ribbon: button labels,
' visibility, and the buttons that write a snippet or apply a format to the selection. Every
' callback first calls Input_Init, which reads the settings only once; Input_InitForce and an OK
' from the settings dialog read them again. A list counts as usable only when it holds exactly
' g_InputMaxCount entries, and a 1-based button id maps to list index id - 1. Sheet changes are
' wrapped by Backup_Sheet when undo is enabled: backup first, then Backup_DoOK. Formats round-trip
' through Input_ReadSetting and Input_SaveSetting, with borders packed into one string.
Imports Microsoft.Office.Interop

Module FastInput

    ''' <summary>
    ''' Number of text slots and of format slots, used by every read and save loop and every count
    ''' check; RefreshGroupInput names exactly eight buttons of each kind, independently of this
    ''' value.
    ''' </summary>
    Public g_InputMaxCount As Integer = 8

    ''' <summary>
    ''' One text slot: showName is the button label and value is the text written into each selected
    ''' cell; Input_ReadSetting leaves id unset, so a slot's position comes only from its place in
    ''' the list.
    ''' </summary>
    Class InputValue
        Public id As Integer
        Public showName As String = ""
        Public value As String = ""
    End Class

    ''' <summary>
    ''' One border of a saved format; BorderIndex selects the entry in Range.Borders, and all five
    ''' fields are stored as numbers so they pack into one comma-separated group.
    ''' </summary>
    Class InputFmt_Border
        Public BorderIndex As Int64
        Public lineStyle As Int64
        Public weight As Int64
        Public color As Int64
        Public colorIndex As Int64
    End Class

    ''' <summary>
    ''' One format slot. ColorIndex and BkColorIndex decide in Fmt_Apply whether the matching RGB
    ''' field is used, and a Size of 0 makes btn_FastFmt treat the slot as not set.
    ''' </summary>
    Class InputFmt
        Public id As Integer
        Public showName As String
        Public name As String
        Public Size As Double
        Public Bold As Boolean
        Public Italic As Boolean
        Public Underline As Integer
        Public Color As Int64


        Public ColorIndex As Int64

        Public BkColor As Int64
        Public BkColorIndex As Int64


        Public borderList As New List(Of InputFmt_Border)
        Public Style As String
        Public NumberFormat As String
    End Class

    ''' <summary>
    ''' Set even when reading fails partway, because errors are resumed past, so Input_Init never
    ''' retries on its own.
    ''' </summary>
    Dim m_bInit As Boolean = False

    ''' <summary>
    ''' The lists are cleared and refilled in place by Input_ReadSetting, so the objects themselves
    ''' are never replaced.
    ''' </summary>
    Dim m_vList As New List(Of InputValue)
    Dim m_fmtList As New List(Of InputFmt)

    Public Sub Input_Init()
        On Error Resume Next

        If m_bInit = True Then Return

        Input_ReadSetting(m_vList, m_fmtList)
        m_bInit = True

    End Sub

    ''' <summary>
    ''' Rereads the settings whether or not they were already loaded.
    ''' </summary>
    Public Sub Input_InitForce()
        On Error Resume Next
        Input_ReadSetting(m_vList, m_fmtList)
        m_bInit = True
    End Sub

    ''' <summary>
    ''' The lists are reloaded only on an OK result, and Cancel leaves them untouched; the ribbon is
    ''' not refreshed here.
    ''' </summary>
    Public Sub btn_Input_set()

        Dim dlg As New FastFmt_Form
        If dlg.ShowDialog = Windows.Forms.DialogResult.OK Then
            Input_ReadSetting(m_vList, m_fmtList)
            m_bInit = True
        End If
    End Sub

    ''' <summary>
    ''' Returns the stored label of text slot id, or the fixed default prefix followed by id; for
    ''' example, slot 3 with an empty label gets the prefix and "3".
    ''' </summary>
    Public Function btn_FastInput_RetLabel(ByVal id As Integer) As String
        On Error Resume Next
        Input_Init()

        ' Any other count, such as an empty list after a failed read, falls back to the default
        ' label.
        If m_vList.Count <> g_InputMaxCount Then Return "文本" & id  '获取文本失败，返回默认名字

        Dim v As InputValue
        v = m_vList.Item(id - 1)
        If v.showName <> "" Then Return v.showName
        Return "文本" & id  '默认名字
    End Function

    Public Function btn_FastFmt_RetLabel(ByVal id As Integer) As String
        On Error Resume Next
        Input_Init()

        If m_fmtList.Count <> g_InputMaxCount Then Return "格式" & id  '获取文本失败，返回默认名字

        Dim fmt As InputFmt
        fmt = m_fmtList.Item(id - 1)
        If fmt.showName <> "" Then Return fmt.showName
        Return "格式" & id  '默认名字

    End Function

    ''' <summary>
    ''' The group is shown when both lists are complete and at least one of the sixteen slots has a
    ''' label; empty values or sizes do not matter here.
    ''' </summary>
    Public Function FastInputGroup_RetVisible() As Boolean

        On Error Resume Next
        Input_Init()

        If m_vList.Count <> g_InputMaxCount Then Return False
        If m_fmtList.Count <> g_InputMaxCount Then Return False

        For Each v As InputValue In m_vList
            If v.showName <> "" Then Return True
        Next

        For Each fmt As InputFmt In m_fmtList
            If fmt.showName <> "" Then Return True
        Next

        Return False

    End Function

    ''' <summary>
    ''' A text button is visible only when its slot has a label, even if the slot's text is empty.
    ''' </summary>
    Public Function btn_FastInput_RetVisible(ByVal id As Integer) As Boolean
        On Error Resume Next
        Input_Init()

        If m_vList.Count <> g_InputMaxCount Then Return False

        Dim v As InputValue
        v = m_vList.Item(id - 1)
        If v.showName <> "" Then Return True
        Return False
    End Function

    Public Function btn_FastFmt_RetVisible(ByVal id As Integer) As Boolean
        On Error Resume Next
        Input_Init()

        If m_fmtList.Count <> g_InputMaxCount Then Return False

        Dim fmt As InputFmt
        fmt = m_fmtList.Item(id - 1)
        If fmt.showName <> "" Then Return True
        Return False

    End Function


    ''' <summary>
    ''' Makes the ribbon call the label and visibility callbacks again for all sixteen buttons and
    ''' for the "g_udf" control, so it is needed after the lists change.
    ''' </summary>
    Public Sub RefreshGroupInput()
        GLB.xlRibbonUI.InvalidateControl("btn_FastInput1")
        GLB.xlRibbonUI.InvalidateControl("btn_FastInput2")
        GLB.xlRibbonUI.InvalidateControl("btn_FastInput3")
        GLB.xlRibbonUI.InvalidateControl("btn_FastInput4")
        GLB.xlRibbonUI.InvalidateControl("btn_FastInput5")
        GLB.xlRibbonUI.InvalidateControl("btn_FastInput6")
        GLB.xlRibbonUI.InvalidateControl("btn_FastInput7")
        GLB.xlRibbonUI.InvalidateControl("btn_FastInput8")

        GLB.xlRibbonUI.InvalidateControl("btn_FastFmt1")
        GLB.xlRibbonUI.InvalidateControl("btn_FastFmt2")
        GLB.xlRibbonUI.InvalidateControl("btn_FastFmt3")
        GLB.xlRibbonUI.InvalidateControl("btn_FastFmt4")
        GLB.xlRibbonUI.InvalidateControl("btn_FastFmt5")
        GLB.xlRibbonUI.InvalidateControl("btn_FastFmt6")
        GLB.xlRibbonUI.InvalidateControl("btn_FastFmt7")
        GLB.xlRibbonUI.InvalidateControl("btn_FastFmt8")

        GLB.xlRibbonUI.InvalidateControl("g_udf")
    End Sub

    ''' <summary>
    ''' Writes the slot's text into every cell of the current selection; both a label and a
    ''' non-empty text are required, and a selection rejected by ExcelHelper.IsTooManyCells is
    ''' refused.
    ''' </summary>
    Public Sub btn_FastInput(ByVal id As Integer)

        On Error Resume Next
        Input_Init()

        If m_vList.Count <> g_InputMaxCount Then Return

        Dim v As InputValue
        v = m_vList.Item(id - 1)

        If v.showName = "" Or v.value = "" Then
            Comm.MSGTT("未设置,请先到'自定义管理'中进行设置", MsgBoxStyle.OkOnly, "<Default>")
            Return
        End If

        Dim rng As Excel.Range  '目标区域
        rng = GLB.xlApp.Selection

        If rng Is Nothing Or ExcelHelper.IsTooManyCells(rng) Then
            Comm.MSGTT(My.Resources.SelectValidRng, MsgBoxStyle.OkOnly, "<Default>")
            Return
        End If

        ' Cell values are backed up before they are overwritten, and Backup_DoOK runs after the
        ' loop with the action name, so the undo record covers the whole write.
        If Backup_Sheet.g_EnableUndo = True Then
            Backup_Sheet.Backup_RngValue(rng)
        End If


        Dim r As Excel.Range
        ' The same string is assigned cell by cell, so each cell in a multi-area selection gets
        ' it.
        For Each r In rng
            r.Value = v.value
        Next

        If Backup_Sheet.g_EnableUndo = True Then
            Backup_Sheet.Backup_DoOK("自定义文本")
        End If

    End Sub

    ''' <summary>
    ''' Applies a format slot to the selection. A slot counts as unset when its label is empty or
    ''' its Size is 0, and 0 is also what a failed size read leaves.
    ''' </summary>
    Public Sub btn_FastFmt(ByVal id As Integer)
        On Error Resume Next
        Input_Init()

        If m_fmtList.Count <> g_InputMaxCount Then Return

        Dim fmt As InputFmt
        fmt = m_fmtList.Item(id - 1)
        If fmt.showName = "" Or fmt.Size = 0 Then
            Comm.MSGTT("未设置,请先到'自定义管理'中进行设置", MsgBoxStyle.OkOnly, "<Default>")
            Return
        End If

        Dim rng As Excel.Range  '目标区域
        rng = GLB.xlApp.Selection
        If rng Is Nothing Or ExcelHelper.IsTooManyCells(rng) Then
            Comm.MSGTT(My.Resources.SelectValidRng, MsgBoxStyle.OkOnly, "<Default>")
            Return
        End If

        ' Formats, not values, are backed up here, matching what Fmt_Apply changes.
        If Backup_Sheet.g_EnableUndo = True Then
            Backup_Sheet.Backup_RngFmt(rng)
        End If


        Fmt_Apply(rng, fmt)

        If Backup_Sheet.g_EnableUndo = True Then
            Backup_Sheet.Backup_DoOK("自定义格式")
        End If


    End Sub

    ''' <summary>
    ''' Puts a format (font, fill, number format, borders) on the range.
    ''' </summary>
    Public Sub Fmt_Apply(ByVal rng As Excel.Range, ByVal fmt As InputFmt)
        ' Any property that Excel rejects is skipped and the remaining ones are still applied, so
        ' a partly valid format is applied partly.
        On Error Resume Next
        With rng.Font
            .Name = fmt.name
            .Size = fmt.Size
            .Bold = fmt.Bold
            .Italic = fmt.Italic
            .Underline = fmt.Underline
            ' The automatic and none color indexes are set by index because an RGB Color cannot
            ' express them.
            If fmt.ColorIndex = Excel.XlColorIndex.xlColorIndexAutomatic Or fmt.ColorIndex = Excel.XlColorIndex.xlColorIndexNone Then
                .ColorIndex = fmt.ColorIndex
            Else
                .Color = fmt.Color
            End If
        End With

        ' The fill follows the same rule as the font colour: the automatic or none index is set by
        ' index, and otherwise the RGB value is used.
        If fmt.BkColorIndex = Excel.XlColorIndex.xlColorIndexAutomatic Or fmt.BkColorIndex = Excel.XlColorIndex.xlColorIndexNone Then
            rng.Interior.ColorIndex = fmt.BkColorIndex
        Else
            rng.Interior.Color = fmt.BkColor
        End If
        ' The number format is assigned on every call, including when the stored text is empty.
        rng.NumberFormat = fmt.NumberFormat

        '格式
        Dim bd As InputFmt_Border
        ' Only the borders listed in the format are touched; borders that are not listed keep what
        ' the range already had.
        For Each bd In fmt.borderList
            With rng.Borders(bd.BorderIndex)
                ' For no line only the line style is set, and weight and color are left alone.
                If bd.lineStyle = Excel.XlLineStyle.xlLineStyleNone Then
                    .LineStyle = bd.lineStyle
                Else
                    .LineStyle = bd.lineStyle
                    .Weight = bd.weight
                    If bd.colorIndex = Excel.XlColorIndex.xlColorIndexAutomatic Or bd.colorIndex = Excel.XlColorIndex.xlColorIndexNone Then
                        .ColorIndex = bd.colorIndex
                    Else
                        .Color = bd.color
                    End If

                End If
            End With
        Next
    End Sub


    ''' <summary>
    ''' Clears both lists and adds exactly g_InputMaxCount entries to each, reading section
    ''' "FastInput" i or "FastFmt" i for slot i. A missing numeric or boolean key returns "", which
    ''' Convert rejects; the assignment is then skipped and the field keeps its default of 0 or
    ''' False.
    ''' </summary>
    Public Sub Input_ReadSetting(ByRef vList As List(Of InputValue), ByRef fmtList As List(Of InputFmt))
        On Error Resume Next
        vList.Clear()
        fmtList.Clear()

        Dim i As Integer
        For i = 1 To g_InputMaxCount
            Dim v As New InputValue
            ' Text slots store their label under "Name", while format slots use "ShowName".
            v.showName = GetSetting("Audit", "FastInput" & i, "Name", "")
            v.value = GetSetting("Audit", "FastInput" & i, "Value", "")
            vList.Add(v)
        Next


        For i = 1 To g_InputMaxCount
            Dim fmt As New InputFmt
            fmt.showName = GetSetting("Audit", "FastFmt" & i, "ShowName", "")
            fmt.name = GetSetting("Audit", "FastFmt" & i, "name", "")
            fmt.Size = Convert.ToDouble(GetSetting("Audit", "FastFmt" & i, "size", ""))
            fmt.Bold = Convert.ToBoolean(GetSetting("Audit", "FastFmt" & i, "bold", ""))
            fmt.Italic = Convert.ToBoolean(GetSetting("Audit", "FastFmt" & i, "italic", ""))
            fmt.Underline = Convert.ToInt32(GetSetting("Audit", "FastFmt" & i, "underline", ""))
            ' Colours are parsed as Double and narrowed into the Int64 fields; a value such as
            ' "255" becomes 255.
            fmt.Color = Convert.ToDouble(GetSetting("Audit", "FastFmt" & i, "color", ""))
            fmt.ColorIndex = Convert.ToDouble(GetSetting("Audit", "FastFmt" & i, "colorIndex", ""))
            fmt.BkColor = Convert.ToDouble(GetSetting("Audit", "FastFmt" & i, "bkColor", ""))
            fmt.BkColorIndex = Convert.ToDouble(GetSetting("Audit", "FastFmt" & i, "bkColorIndex", ""))

            Dim bd As String
            ' The border string holds groups of "index,style,weight,color,colorIndex" ending in
            ' ";", and it is parsed into fmt.borderList.
            bd = GetSetting("Audit", "FastFmt" & i, "borders", "")
            BorderstrToList(bd, fmt.borderList)

            fmt.Style = GetSetting("Audit", "FastFmt" & i, "Style", "")
            fmt.NumberFormat = GetSetting("Audit", "FastFmt" & i, "NumberFormat", "")

            fmtList.Add(fmt)
        Next

    End Sub

    ''' <summary>
    ''' Writes nothing unless both lists hold exactly g_InputMaxCount entries; slot i goes to
    ''' section "FastInput" i or "FastFmt" i, under the same keys that Input_ReadSetting reads.
    ''' </summary>
    Public Sub Input_SaveSetting(ByVal vList As List(Of InputValue), ByVal fmtList As List(Of InputFmt))
        On Error Resume Next

        If vList.Count <> g_InputMaxCount Then
            Return
        End If

        If fmtList.Count <> g_InputMaxCount Then
            Return
        End If


        Dim i As Integer
        For i = 1 To g_InputMaxCount
            Dim v As InputValue
            v = vList.Item(i - 1)
            SaveSetting("Audit", "FastInput" & i, "Name", v.showName)
            SaveSetting("Audit", "FastInput" & i, "Value", v.value)
        Next


        For i = 1 To g_InputMaxCount
            Dim fmt As InputFmt
            fmt = fmtList.Item(i - 1)
            SaveSetting("Audit", "FastFmt" & i, "ShowName", fmt.showName)
            SaveSetting("Audit", "FastFmt" & i, "name", fmt.name)
            ' Numbers and booleans are written with ToString and read back with Convert, so both
            ' sides use the current culture's formatting.
            SaveSetting("Audit", "FastFmt" & i, "size", fmt.Size.ToString)
            SaveSetting("Audit", "FastFmt" & i, "bold", fmt.Bold.ToString)
            SaveSetting("Audit", "FastFmt" & i, "italic", fmt.Italic.ToString)
            SaveSetting("Audit", "FastFmt" & i, "underline", fmt.Underline.ToString)
            SaveSetting("Audit", "FastFmt" & i, "color", fmt.Color.ToString)
            SaveSetting("Audit", "FastFmt" & i, "colorIndex", fmt.ColorIndex.ToString)
            SaveSetting("Audit", "FastFmt" & i, "bkColor", fmt.BkColor.ToString)
            SaveSetting("Audit", "FastFmt" & i, "bkColorIndex", fmt.BkColorIndex.ToString)
            Dim bd As String = ""
            ' Fills bd by reference with the packed border text, which is the same format
            ' BorderstrToList parses.
            BorderListToStr(bd, fmt.borderList)
            SaveSetting("Audit", "FastFmt" & i, "borders", bd)
            SaveSetting("Audit", "FastFmt" & i, "Style", fmt.Style)
            SaveSetting("Audit", "FastFmt" & i, "NumberFormat", fmt.NumberFormat)
        Next

    End Sub

    ''' <summary>
    ''' Splits on ";" and then on ",", dropping empty pieces, and keeps only groups with exactly
    ''' five parts. For example, "1,2,3,4,5;" yields one border with BorderIndex 1 and colorIndex 5,
    ''' and an empty string leaves the list empty. A part that fails conversion leaves its field at
    ''' 0, but the border is still added.
    ''' </summary>
    Private Function BorderstrToList(ByVal BorderStr As String, ByRef lst As List(Of InputFmt_Border))
        On Error Resume Next
        lst.Clear()

        Dim s() As String = BorderStr.Split(";".ToCharArray, StringSplitOptions.RemoveEmptyEntries)

        For Each strb As String In s
            Dim s_r() As String = strb.Split(",".ToCharArray, StringSplitOptions.RemoveEmptyEntries)
            If s_r.Length = 5 Then

                Dim fmtb As New InputFmt_Border
                fmtb.BorderIndex = Convert.ToInt64(s_r(0))
                fmtb.lineStyle = Convert.ToInt64(s_r(1))
                fmtb.weight = Convert.ToInt64(s_r(2))
                fmtb.color = Convert.ToInt64(s_r(3))
                fmtb.colorIndex = Convert.ToInt64(s_r(4))
                lst.Add(fmtb)
            End If
        Next

    End Function

    ''' <summary>
    ''' A list that is Nothing gives an empty string. Otherwise each border becomes its five numbers
    ''' joined by "," with a trailing ";", and an empty list gives "".
    ''' </summary>
    Private Function BorderListToStr(ByRef BorderStr As String, ByVal lst As List(Of InputFmt_Border))
        On Error Resume Next
        If lst Is Nothing Then
            BorderStr = ""
            Return False
        End If

        Dim s As String = ""
        Dim BoderStr As String = ""
        For Each fmt As InputFmt_Border In lst
            s = fmt.BorderIndex.ToString & "," & fmt.lineStyle.ToString & "," & fmt.weight.ToString & "," & fmt.color.ToString & "," & fmt.colorIndex.ToString & ";"
            BoderStr += s
        Next
        BorderStr = BoderStr
    End Function


End Module
