''' <summary>
''' The add-in's ribbon: its markup in the UI language and the callbacks that the markup names.
''' </summary>
<Runtime.InteropServices.ComVisible(True)> _
Public Class Ribbon
    Implements Microsoft.Office.Core.IRibbonExtensibility

    Public Function GetCustomUI(ByVal ribbonID As String) As String Implements Microsoft.Office.Core.IRibbonExtensibility.GetCustomUI
        If gLan.Type = LanType.Chinese Then Return My.Resources.customUI
        Return My.Resources.customUI_en
    End Function

    Public Sub Ribbon_Load(ByVal ribbonUI As Microsoft.Office.Core.IRibbonUI)
        GLB.xlRibbonUI = ribbonUI
    End Sub

    ''' <summary>
    ''' A tool runs only while registered or in the trial; otherwise the purchase form shows.
    ''' </summary>
    Private Function ToolPermitted() As Boolean
        If g_isReg Or g_isInProbation Then Return True
        Dim dlg As New Buy_Form()
        dlg.Show()
        Return False
    End Function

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

    Public Function tb_EasyInput_Pressed(ByVal control As Microsoft.Office.Core.IRibbonControl) As Boolean
        Return isEasyInputEnabled()
    End Function

End Class
