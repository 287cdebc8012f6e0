''' <summary>
''' The add-in's ribbon: its markup in the UI language and the callbacks that the markup names.
''' </summary>
<Runtime.InteropServices.ComVisible(True)> _
Public Class Ribbon
    Implements Microsoft.Office.Core.IRibbonExtensibility

    ''' <summary>
    ''' The markup is picked by the UI language when Office asks: the Chinese resource for Chinese,
    ''' the English one for any other language.
    ''' </summary>
    Public Function GetCustomUI(ByVal ribbonID As String) As String Implements Microsoft.Office.Core.IRibbonExtensibility.GetCustomUI
        If gLan.Type = LanType.Chinese Then Return My.Resources.customUI
        Return My.Resources.customUI_en
    End Function

    ''' <summary>
    ''' Keeps the ribbon object in GLB so other code can reach it later.
    ''' </summary>
    Public Sub Ribbon_Load(ByVal ribbonUI As Microsoft.Office.Core.IRibbonUI)
        GLB.xlRibbonUI = ribbonUI
    End Sub

    ''' <summary>
    ''' A tool (on the ribbon or a hotkey) runs only while registered or in the trial; otherwise the
    ''' purchase form shows.
    ''' </summary>
    Friend Shared Function ToolPermitted() As Boolean
        ' Or evaluates both flags, and either one alone permits the tool; each denied call opens a
        ' new modeless purchase form, so repeated denials stack forms.
        If g_isReg Or g_isInProbation Then Return True
        Dim dlg As New Buy_Form()
        dlg.Show()
        Return False
    End Function

    ''' <summary>
    ''' The slot of a slot button: the digits that end its id, so "btn_FastInput3" is slot 3.
    ''' </summary>
    Private Function SlotOf(ByVal control As Microsoft.Office.Core.IRibbonControl) As Integer
        ' Trailing digits such as "12" in "btn_FastFmt12" give 12; an id with no trailing digits
        ' gives an empty match, and CInt("") throws.
        Return CInt(Text.RegularExpressions.Regex.Match(control.Id, "[0-9]+$").Value)
    End Function

    ''' <summary>
    ''' Every FastInput slot button shares this callback; only the slot taken from its id differs.
    ''' </summary>
    Public Sub btn_FastInput_Click(ByVal control As Microsoft.Office.Core.IRibbonControl)
        If ToolPermitted() Then btn_FastInput(SlotOf(control))
    End Sub

    ''' <summary>
    ''' Label and visibility callbacks are not gated by ToolPermitted, so the ribbon still draws its
    ''' buttons while unregistered.
    ''' </summary>
    Public Function btn_FastInput_GetLabel(ByVal control As Microsoft.Office.Core.IRibbonControl) As String
        Return btn_FastInput_RetLabel(SlotOf(control))
    End Function

    Public Function btn_FastInput_GetVisible(ByVal control As Microsoft.Office.Core.IRibbonControl) As Boolean
        Return btn_FastInput_RetVisible(SlotOf(control))
    End Function

    Public Sub btn_FastFmt_Click(ByVal control As Microsoft.Office.Core.IRibbonControl)
        If ToolPermitted() Then btn_FastFmt(SlotOf(control))
    End Sub

    Public Function btn_FastFmt_GetLabel(ByVal control As Microsoft.Office.Core.IRibbonControl) As String
        Return btn_FastFmt_RetLabel(SlotOf(control))
    End Function

    Public Function btn_FastFmt_GetVisible(ByVal control As Microsoft.Office.Core.IRibbonControl) As Boolean
        Return btn_FastFmt_RetVisible(SlotOf(control))
    End Function

    Public Function g_udf_GetVisible(ByVal control As Microsoft.Office.Core.IRibbonControl) As Boolean
        Return FastInputGroup_RetVisible()
    End Function

    ''' <summary>
    ''' RefreshGroupInput follows the settings step so the ribbon reflects the changed slots, as
    ''' ImportData also does.
    ''' </summary>
    Public Sub btn_Input_set_Click(ByVal control As Microsoft.Office.Core.IRibbonControl)
        If Not ToolPermitted() Then Return
        btn_Input_set()
        RefreshGroupInput()
    End Sub

    Public Sub btn_FormatNum_Click(ByVal control As Microsoft.Office.Core.IRibbonControl)
        If ToolPermitted() Then btn_FormatNum()
    End Sub

    Public Sub btn_FormatNum_currence_Click(ByVal control As Microsoft.Office.Core.IRibbonControl)
        If ToolPermitted() Then btn_FormatNum_currence()
    End Sub

    Public Sub btn_FormatNum_date_Click(ByVal control As Microsoft.Office.Core.IRibbonControl)
        If ToolPermitted() Then btn_FormatNum_date()
    End Sub

    ''' <summary>
    ''' Pressing makes a new window when none exists or the last one was closed and disposed, starts
    ''' the tool, then fills the window from the current selection at once, since no
    ''' selection-change event has fired yet. Unpressing closes the window, whose FormClosed handler
    ''' stops the tool.
    ''' </summary>
    Public Sub tb_EasyInput_Click(ByVal control As Microsoft.Office.Core.IRibbonControl, ByVal pressed As Boolean)
        If Not ToolPermitted() Then Return
        If pressed Then
            If g_EasyInputDlg Is Nothing OrElse g_EasyInputDlg.IsDisposed Then g_EasyInputDlg = New EasyInputDlg()
            g_EasyInputDlg.Show()
            EasyInput_Start()
            g_EasyInputDlg.SelectChange(GLB.xlApp.ActiveSheet, GLB.xlApp.Selection)
        ElseIf g_EasyInputDlg IsNot Nothing Then
            g_EasyInputDlg.Close()
        End If
    End Sub

    ''' <summary>
    ''' The pressed state reports whether the tool is running, so a press denied by ToolPermitted
    ''' does not stay pressed once Office asks again.
    ''' </summary>
    Public Function tb_EasyInput_Pressed(ByVal control As Microsoft.Office.Core.IRibbonControl) As Boolean
        Return isEasyInputEnabled()
    End Function

End Class
