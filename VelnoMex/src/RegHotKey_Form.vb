''' <summary>
''' The hidden window that holds the add-in's hotkeys: it registers the enabled keys on its handle
''' and, on WM_HOTKEY, runs the paste or highlight tool; closing it unregisters them.
''' </summary>
Public Class RegHotKey_Form
    Inherits System.Windows.Forms.Form

    Private Const WM_HOTKEY As Integer = &H312
    Private Const MOD_ALT As Integer = 1
    Private Const MOD_CONTROL As Integer = 2
    Private Const MOD_SHIFT As Integer = 4
    Private Const ID_PASTE As Integer = 1
    Private Const ID_HL As Integer = 2

    Private m_hWnd As IntPtr = IntPtr.Zero

    Public Sub New()
        ShowInTaskbar = False
        FormBorderStyle = Windows.Forms.FormBorderStyle.None
        Size = New Size(1, 1)
    End Sub

    ''' <summary>
    ''' Windows' modifier bits of a key combination.
    ''' </summary>
    Private Shared Function Modifiers(ByVal kc As KeyCombine) As Integer
        Dim m As Integer = 0
        If kc.isAlt Then m = m Or MOD_ALT
        If kc.isControl Then m = m Or MOD_CONTROL
        If kc.isShift Then m = m Or MOD_SHIFT
        Return m
    End Function

    Private Sub RegHotKey_Form_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        m_hWnd = Handle
        If g_EnablePacste Then API.RegisterHotKey(m_hWnd, ID_PASTE, Modifiers(g_PasteKc), g_PasteKc.nkey)
        If g_EnableHL Then API.RegisterHotKey(m_hWnd, ID_HL, Modifiers(g_HLKc), g_HLKc.nkey)
    End Sub

    Private Sub RegHotKey_Form_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
        API.UnregisterHotKey(m_hWnd, ID_PASTE)
        API.UnregisterHotKey(m_hWnd, ID_HL)
    End Sub

    Protected Overrides Sub WndProc(ByRef m As Message)
        If m.Msg = WM_HOTKEY AndAlso Ribbon.ToolPermitted() Then
            Select Case m.WParam.ToInt32()
                Case ID_PASTE
                    FastKey_PasteValue()
                Case ID_HL
                    Dim rng As Excel.Range = GLB.xlApp.Selection
                    If rng IsNot Nothing Then rng.Interior.Color = g_HL_Color
            End Select
        End If
        MyBase.WndProc(m)
    End Sub
End Class
