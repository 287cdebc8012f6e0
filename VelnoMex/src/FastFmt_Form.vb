' A form for editing numbered slots of saved text values and captured cell formats for Excel. Load
' reads both lists through Input_ReadSetting, selects slot 1 in each and fills the editors and the
' two list views. Clicking a list item changes the current slot. Key-up handlers and the two
' capture buttons write into the current slot's entry. Save checks every name, writes both lists
' with Input_SaveSetting and closes with OK.
Imports Microsoft.Office.Interop

Public Class FastFmt_Form
    Dim m_vList As New List(Of InputValue)
    Dim m_fmtList As New List(Of InputFmt)
    ''' <summary>
    ''' Slot numbers are 1-based, while list access always subtracts 1.
    ''' </summary>
    Dim m_vIndex As Integer = 0
    Dim m_fmtIndex As Integer = 0

    Private Sub FastFmt_Form_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Input_ReadSetting(m_vList, m_fmtList)

        lv_Value.View = View.LargeIcon
        lv_Value.LargeImageList = ImageList1

        lv_Fmt.View = View.LargeIcon
        lv_Fmt.LargeImageList = ImageList1

        m_vIndex = 1
        m_fmtIndex = 1
        FocusVaule()
        FocusFmt()
        refreshLv()
    End Sub

    ''' <summary>
    ''' Rebuilds both views with g_InputMaxCount items each, keyed "1" to "N" so the click handlers
    ''' can parse the key back into a slot number. An empty name shows a numbered default instead,
    ''' so unnamed slot 3 appears as "文本3" and "格式3". Errors are skipped and execution moves on to
    ''' the next statement.
    ''' </summary>
    Sub refreshLv()
        On Error Resume Next
        lv_Value.Items.Clear()
        lv_Fmt.Items.Clear()
        Dim i As Integer
        For i = 1 To g_InputMaxCount
            Dim v As InputValue = m_vList(i - 1)
            Dim fmt As InputFmt = m_fmtList(i - 1)
            Dim Str As String
            If v.showName = "" Then
                Str = "文本" & i
            Else
                Str = v.showName
            End If
            lv_Value.Items.Add(i.ToString(), Str, "a.png")

            If fmt.showName = "" Then
                Str = "格式" & i
            Else
                Str = fmt.showName
            End If
            lv_Fmt.Items.Add(i.ToString(), Str, "a1.png")
        Next
        ' Clearing the items drops the selection, so the current slots are reselected to keep the
        ' highlight in step with the editors.
        lv_Value.Items.Item(m_vIndex - 1).Selected = True
        lv_Fmt.Items.Item(m_fmtIndex - 1).Selected = True
    End Sub

    Sub FocusVaule()
        GroupBox2.Text = "文本" & m_vIndex
        Dim v As InputValue = m_vList(m_vIndex - 1)
        TextBoxValueName.Text = v.showName
        TextBoxValueText.Text = v.value
    End Sub
    Sub FocusFmt()
        GroupBox1.Text = "格式" & m_fmtIndex
        Dim fmt As InputFmt = m_fmtList(m_fmtIndex - 1)
        TextBoxFmtName.Text = fmt.showName
        ' A Size of 0 marks a format that was never captured.
        If fmt.Size <> 0 Then
            LabelFmtStat.Text = "已采集,字号:" & fmt.Size & " 字体:" & fmt.name & "  .."
        Else
            LabelFmtStat.Text = "未采集"
        End If
    End Sub


    Private Sub Button4_Click(sender As Object, e As EventArgs) Handles Button4.Click
        ' Closes with Cancel without calling Input_SaveSetting.
        DialogResult = Windows.Forms.DialogResult.Cancel
    End Sub

    Private Sub Button5_Click(sender As Object, e As EventArgs) Handles Button5.Click
        On Error Resume Next
        Dim i As Integer
        ' Each format name and then each value name must come back unchanged from
        ' TransferToVaildRibbonString. At the first name that does not, a message appears and the
        ' sub exits before saving, so the form stays open.
        For i = 1 To g_InputMaxCount
            Dim fmt As InputFmt = m_fmtList(i - 1)
            If TransferToVaildRibbonString(fmt.showName) <> fmt.showName Then
                MSGTT("名称中包含不合法的字符:" & fmt.showName, MsgBoxStyle.OkOnly, "<Default>")
                Exit Sub
            End If
            Dim v As InputValue = m_vList(i - 1)
            If TransferToVaildRibbonString(v.showName) <> v.showName Then
                MSGTT("名称中包含不合法的字符:" & v.showName, MsgBoxStyle.OkOnly, "<Default>")
                Exit Sub
            End If
        Next
        Input_SaveSetting(m_vList, m_fmtList)
        MSGTT("已保存", MsgBoxStyle.OkOnly, "<Default>")
        DialogResult = Windows.Forms.DialogResult.OK
    End Sub

    Private Sub Button6_Click(sender As Object, e As EventArgs) Handles Button6.Click
        On Error Resume Next
        Dim rng As Excel.Range
        ' Type 8 asks Excel to return a Range. If the prompt is cancelled, the assignment fails,
        ' the error is skipped and rng stays Nothing, which the next check turns into an early
        ' exit.
        rng = GLB.xlApp.InputBox("选择单元格(只需一个单元格)", "采集文本", GLB.xlApp.ActiveCell.Address, Type:=8)
        If rng Is Nothing Then
            Exit Sub
        End If

        ' Only the top-left cell of the selection is read.
        TextBoxValueText.Text = rng.Cells(1, 1).value
        Dim v As InputValue = m_vList(m_vIndex - 1)
        v.value = TextBoxValueText.Text
        refreshLv()
    End Sub

    Private Sub Button1_Click_1(sender As Object, e As EventArgs) Handles Button1.Click
        On Error Resume Next
        Dim rng As Excel.Range
        rng = GLB.xlApp.InputBox("选择单元格(采集边框需要多个单元格)", "采集单元格格式", GLB.xlApp.ActiveCell.Address, Type:=8)
        If rng Is Nothing Then
            Exit Sub
        End If
        ' Font, fill and number format are read from the whole selected range, and Style is reset
        ' to empty.
        Dim fmt As InputFmt = m_fmtList(m_fmtIndex - 1)
        With rng
            fmt.name = .Font.Name
            fmt.Size = .Font.Size
            fmt.Bold = .Font.Bold
            fmt.Italic = .Font.Italic
            fmt.Underline = .Font.Underline
            fmt.Color = .Font.Color
            fmt.ColorIndex = .Font.ColorIndex
            fmt.BkColor = .Interior.Color
            fmt.BkColorIndex = .Interior.ColorIndex
            fmt.Style = ""
            fmt.NumberFormat = .NumberFormat
            fmt.borderList.Clear()
            ' Eight border positions are recorded in this fixed order. The inside borders only
            ' describe something when the range has several cells, which is why the prompt asks
            ' for more than one.
            Dim idxList As Long() = {Excel.XlBordersIndex.xlEdgeTop, Excel.XlBordersIndex.xlEdgeLeft,
             Excel.XlBordersIndex.xlEdgeBottom, Excel.XlBordersIndex.xlEdgeRight, Excel.XlBordersIndex.xlDiagonalDown,
             Excel.XlBordersIndex.xlDiagonalUp, Excel.XlBordersIndex.xlInsideHorizontal, Excel.XlBordersIndex.xlInsideVertical}
            Dim idx As Long
            For Each idx In idxList
                Dim bn As New InputFmt_Border
                With .Borders(idx)
                    bn.BorderIndex = idx
                    bn.lineStyle = .LineStyle
                    bn.weight = .Weight
                    bn.color = .Color
                    bn.colorIndex = .ColorIndex
                End With
                fmt.borderList.Add(bn)
            Next
        End With
        ' Sets the status directly, with no list refresh, because capturing a format does not
        ' change any name.
        LabelFmtStat.Text = "已提取,字号:" & fmt.Size & " 字体.."
    End Sub

    Private Sub TextBoxValueText_KeyUp(sender As Object, e As KeyEventArgs) Handles TextBoxValueText.KeyUp
        ' The value text is not shown in the list, so storing it needs no refresh.
        Dim v As InputValue = m_vList(m_vIndex - 1)
        v.value = TextBoxValueText.Text
    End Sub

    Private Sub TextBoxFmtName_KeyUp(sender As Object, e As KeyEventArgs) Handles TextBoxFmtName.KeyUp
        ' Name edits refresh the list on every key so the captions follow the typing.
        Dim fmt As InputFmt = m_fmtList(m_fmtIndex - 1)
        fmt.showName = TextBoxFmtName.Text
        refreshLv()
    End Sub


    Private Sub TextBoxValueName_KeyUp(sender As Object, e As KeyEventArgs) Handles TextBoxValueName.KeyUp
        Dim v As InputValue = m_vList(m_vIndex - 1)
        v.showName = TextBoxValueName.Text
        refreshLv()
    End Sub

    Private Sub lv_Value_Click(sender As Object, e As EventArgs) Handles lv_Value.Click
        On Error Resume Next
        If lv_Value.SelectedItems.Count = 1 Then
            ' The item Name holds the slot number set in refreshLv. The count check ignores clicks
            ' that leave no single selected item.
            m_vIndex = Convert.ToInt32(lv_Value.SelectedItems.Item(0).Name)
            FocusVaule()
        End If
    End Sub

    Private Sub lv_Fmt_Click(sender As Object, e As EventArgs) Handles lv_Fmt.Click
        On Error Resume Next
        If lv_Fmt.SelectedItems.Count = 1 Then
            m_fmtIndex = Convert.ToInt32(lv_Fmt.SelectedItems.Item(0).Name)
            FocusFmt()
        End If
    End Sub
End Class
