' Uses a module flag to decide whether worksheet selection changes reach the shared dialog: Init
' and Stop clear the flag, Start sets it, and SelectionChange forwards the sheet and range only
' while it is set.
Imports Microsoft.Office.Interop
Imports Microsoft.Office.Interop.Excel

Module EasyInput
    Public g_EasyInputDlg As EasyInputDlg = Nothing
    Private m_bEasyInputEnabled As Boolean = False

    Public Function isEasyInputEnabled() As Boolean
        Return m_bEasyInputEnabled
    End Function

    Public Sub EasyInput_Init()
        m_bEasyInputEnabled = False
    End Sub

    Public Sub EasyInput_Start()
        m_bEasyInputEnabled = True
    End Sub

    Public Sub EasyInput_Stop()
        m_bEasyInputEnabled = False
    End Sub

    Public Sub EasyInput_SelectionChange(ByVal sh As Object, ByVal target As Excel.Range)
        If m_bEasyInputEnabled Then
            ' If the dialog is missing or disposed, forwarding is switched off, so only a new call
            ' to EasyInput_Start resumes it.
            If g_EasyInputDlg Is Nothing = True Then
                m_bEasyInputEnabled = False
                Exit Sub
            End If
            If g_EasyInputDlg.IsDisposed Then
                m_bEasyInputEnabled = False
                Exit Sub
            End If
            g_EasyInputDlg.SelectChange(sh, target)
        End If
    End Sub

End Module
