' Manages two keyboard shortcuts, one that pastes values with number formats and one for
' highlighting, along with their on/off flags, the highlight colour and their key combinations,
' all kept in the Visual Basic settings store in sections "HL" and "Paste". InitRegKey loads every
' setting into the module globals and, when either feature is on, creates a RegHotKey_Form, shows
' it and hides it, and keeps it in m_RegDlg. StopRegKey closes and disposes that form and clears
' both flags. A combination is stored as modifier words plus a numeric virtual-key code; Kc2Text
' and VK2Text turn it into display text, and isValidKc checks it.
Imports Microsoft.Office.Interop

Module RegKeyBoard

    ''' <summary>
    ''' nkey holds a virtual-key code; only the letter, digit and F1 to F12 ranges that VK2Text and
    ''' isValidKc test for are recognised.
    ''' </summary>
    Public Structure KeyCombine
        Dim isControl As Boolean   'Control
        Dim isAlt As Boolean
        Dim isShift As Boolean
        Dim nkey As Long
    End Structure

    ''' <summary>
    ''' Both flags are reset and then reread by InitRegKey, and together they decide whether the
    ''' hidden form is created; StopRegKey clears them.
    ''' </summary>
    Public g_EnablePacste As Boolean = False
    Public g_EnableHL As Boolean = False

    Private m_RegDlg As RegHotKey_Form = Nothing

    Public g_PasteKc As KeyCombine
    Public g_HLKc As KeyCombine
    Public g_HL_Color As Long = 8454143   'RGB(255,255,128)


    ''' <summary>
    ''' Order matters: the flags are reset, all four settings are read into the globals, and only
    ''' then is the form created, so the form exists only when a feature is enabled in the stored
    ''' settings.
    ''' </summary>
    Public Sub InitRegKey()
        g_EnablePacste = False
        g_EnableHL = False
        m_RegDlg = Nothing
        HL_ReadSetting(g_EnableHL, g_HL_Color)
        HL_ReadKC(g_HLKc)

        Paste_ReadSetting(g_EnablePacste)
        Paste_ReadKC(g_PasteKc)

        If g_EnablePacste = True Or g_EnableHL = True Then
            If m_RegDlg Is Nothing Then
                m_RegDlg = New RegHotKey_Form()
                ' Show followed by Hide makes the form create its window while keeping it
                ' invisible; the reference stays in m_RegDlg until StopRegKey.
                m_RegDlg.Show()
                m_RegDlg.Hide()
            ElseIf m_RegDlg.IsDisposed = True Then
                m_RegDlg = New RegHotKey_Form()
                m_RegDlg.Show()
                m_RegDlg.Hide()
            End If
        End If
    End Sub

    ''' <summary>
    ''' A dialog that is Nothing or already disposed is left alone, but the flags are cleared in
    ''' every case, and the function returns True.
    ''' </summary>
    Public Function StopRegKey()
        On Error Resume Next

        If Not (m_RegDlg Is Nothing) Then
            If m_RegDlg.IsDisposed = False Then
                m_RegDlg.Close()
                m_RegDlg.Dispose()
            End If
        End If
        g_EnablePacste = False
        g_EnableHL = False
        Return True
    End Function


    '-----------粘贴数值----------

    Public Function FastKey_PasteValue() As Boolean
        ' Returns False without pasting when Excel is minimized, is not the active window, or has
        ' no active sheet; otherwise it returns True, whether or not anything was pasted.
        On Error Resume Next

        If GLB.xlApp.WindowState = Microsoft.Office.Interop.Excel.XlWindowState.xlMinimized Then
            Return False
        End If

        ' The handle returned by API.GetActiveWindow must equal Excel's Hwnd, so a key press while
        ' another window is in front does nothing.
        If API.GetActiveWindow() <> GLB.xlApp.Hwnd Then
            Return False
        End If


        If GLB.xlApp.ActiveSheet Is Nothing Then
            Comm.MSGTT("未发现有效窗口，无法粘贴", MsgBoxStyle.OkOnly, "<Default>")
            Return False
        End If



        ' A paste happens only while Excel is in copy or cut mode; otherwise nothing is pasted but
        ' True is still returned.
        If GLB.xlApp.CutCopyMode = Microsoft.Office.Interop.Excel.XlCutCopyMode.xlCopy Or GLB.xlApp.CutCopyMode = Microsoft.Office.Interop.Excel.XlCutCopyMode.xlCut Then

            Dim rng As Excel.Range
            rng = GLB.xlApp.Selection
            If rng Is Nothing Then Return False
            ' Pastes values together with number formats and applies no arithmetic operation, so
            ' copied formulas arrive as their results.
            rng.PasteSpecial(Excel.XlPasteType.xlPasteValuesAndNumberFormats, Excel.XlPasteSpecialOperation.xlPasteSpecialOperationNone, , ) 'Paste Values, No oppration
        End If
        Return True
    End Function

    '-----------高亮 key
    Public Sub HL_ReadKC(ByRef kc As KeyCombine)
        ' Loads the highlight key. The default is kept unless the stored "VK" text is numeric,
        ' which includes the case where the key was never saved.
        On Error Resume Next

        Dim ctrl As String
        Dim n As String

        ctrl = GetSetting("Audit", "HL", "FSMOD", "")
        n = GetSetting("Audit", "HL", "VK", "")

        kc.isControl = True
        kc.isShift = False
        kc.isAlt = False
        ' The default is Ctrl + Q.
        kc.nkey = Keys.Q

        If Not IsNumeric(n) Then
            Return
        End If

        If Not IsNumeric(n) Then
            Return
        End If
        ' Once a stored key is found, the modifiers are rebuilt only from the "FSMOD" text by
        ' case-insensitive substring search: "Ctrl Shift " sets Control and Shift, and an empty
        ' text leaves no modifier.
        kc.isControl = False

        If ctrl.ToUpper.IndexOf("CTRL") >= 0 Then
            kc.isControl = True
        End If

        If ctrl.ToUpper.IndexOf("SHIFT") >= 0 Then
            kc.isShift = True
        End If

        If ctrl.ToUpper.IndexOf("ALT") >= 0 Then
            kc.isAlt = True
        End If

        ' The stored code is used as given, for example "81" becomes 81; no range check is made
        ' here.
        kc.nkey = Convert.ToInt32(n)

    End Sub


    ''' <summary>
    ''' Modifiers are written as space-separated words, which HL_ReadKC finds by substring; Ctrl+Alt
    ''' with code 81 is stored as "Ctrl Alt " and "81".
    ''' </summary>
    Public Sub HL_SaveKC(ByRef kc As KeyCombine)
        On Error Resume Next

        Dim ctrl As String
        Dim n As String

        ctrl = ""
        If kc.isControl = True Then ctrl = ctrl + "Ctrl "
        If kc.isShift = True Then ctrl = ctrl + "Shift "
        If kc.isAlt = True Then ctrl = ctrl + "Alt "

        SaveSetting("Audit", "HL", "FSMOD", ctrl)

        n = kc.nkey.ToString
        SaveSetting("Audit", "HL", "VK", n)
    End Sub

    ''' <summary>
    ''' Enable is True only when the stored text, once trimmed, is exactly "1". If the colour text
    ''' cannot be parsed, c keeps the value the caller passed in.
    ''' </summary>
    Public Function HL_ReadSetting(ByRef enable As Boolean, ByRef c As Long) As Boolean
        On Error Resume Next
        Dim strEn As String
        strEn = GetSetting("Audit", "HL", "Enable", "0")
        enable = False
        If strEn.Trim = "1" Then
            enable = True
        End If

        c = Convert.ToDouble(GetSetting("Audit", "HL", "Color", "8454143"))

        Return True
    End Function

    ''' <summary>
    ''' Stores the flag as "1" or "0", the exact form HL_ReadSetting checks for, and stores the
    ''' colour as its number text.
    ''' </summary>
    Public Function HL_SaveSetting(ByVal enable As Boolean, ByVal c As Long) As Boolean
        On Error Resume Next
        Dim strEn As String
        strEn = "0"
        If enable = True Then strEn = "1"
        SaveSetting("Audit", "HL", "Enable", strEn)
        SaveSetting("Audit", "HL", "Color", c.ToString)

        Return True
    End Function

    '-----------粘贴数值 key

    Public Sub Paste_ReadKC(ByRef kc As KeyCombine)
        ' Works like HL_ReadKC but uses section "Paste"; a non-numeric or missing "VK" keeps the
        ' default.
        On Error Resume Next

        Dim ctrl As String
        Dim n As String

        ctrl = GetSetting("Audit", "Paste", "FSMOD", "")
        n = GetSetting("Audit", "Paste", "VK", "")

        kc.isControl = True
        kc.isShift = False
        kc.isAlt = False
        ' The default is Ctrl + D.
        kc.nkey = Keys.D

        If Not IsNumeric(n) Then
            Return
        End If

        If Not IsNumeric(n) Then
            Return
        End If
        kc.isControl = False

        If ctrl.ToUpper.IndexOf("CTRL") >= 0 Then
            kc.isControl = True
        End If

        If ctrl.ToUpper.IndexOf("SHIFT") >= 0 Then
            kc.isShift = True
        End If

        If ctrl.ToUpper.IndexOf("ALT") >= 0 Then
            kc.isAlt = True
        End If

        kc.nkey = Convert.ToInt32(n)

    End Sub

    ''' <summary>
    ''' Uses the same modifier-word format as HL_SaveKC, so Paste_ReadKC can parse it.
    ''' </summary>
    Public Sub Paste_SaveKC(ByRef kc As KeyCombine)
        On Error Resume Next

        Dim ctrl As String
        Dim n As String

        ctrl = ""
        If kc.isControl = True Then ctrl = ctrl + "Ctrl "
        If kc.isShift = True Then ctrl = ctrl + "Shift "
        If kc.isAlt = True Then ctrl = ctrl + "Alt "

        SaveSetting("Audit", "Paste", "FSMOD", ctrl)

        n = kc.nkey.ToString
        SaveSetting("Audit", "Paste", "VK", n)
    End Sub

    ''' <summary>
    ''' Enable is True only when the stored text, once trimmed, is exactly "1"; a missing key
    ''' defaults to "0".
    ''' </summary>
    Public Function Paste_ReadSetting(ByRef enable As Boolean) As Boolean
        On Error Resume Next
        Dim strEn As String
        strEn = GetSetting("Audit", "Paste", "Enable", "0")
        enable = False
        If strEn.Trim = "1" Then
            enable = True
        End If

        Return True
    End Function

    Public Function Paste_SaveSetting(ByVal enable As Boolean) As Boolean
        On Error Resume Next
        Dim strEn As String
        strEn = "0"
        If enable = True Then strEn = "1"
        SaveSetting("Audit", "Paste", "Enable", strEn)

        Return True
    End Function


    ''' <summary>
    ''' Joins the modifiers in the fixed order Ctrl, Shift, Alt and then the key text; for example,
    ''' Control and Shift with code 81 give "Ctrl + Shift + Q". A key that VK2Text does not know
    ''' leaves the text ending in " + ".
    ''' </summary>
    Public Function Kc2Text(ByRef kc As KeyCombine) As String
        Dim str As String
        str = ""
        If kc.isControl = True Then str = str + "Ctrl + "
        If kc.isShift = True Then str = str + "Shift + "
        If kc.isAlt = True Then str = str + "Alt + "

        Dim s As String
        s = VK2Text(kc.nkey)

        str = str + s
        Return str
    End Function

    ''' <summary>
    ''' Maps the three recognised ranges and returns "" for any other code: &amp;H70 gives "F1" and
    ''' &amp;H7B gives "F12", &amp;H41 to &amp;H5A become the letters A to Z, and &amp;H30 to
    ''' &amp;H39 become the digits 0 to 9.
    ''' </summary>
    Public Function VK2Text(ByVal vk As Integer) As String

        Dim str As String
        str = ""
        If vk >= &H70 And vk <= &H7B Then
            str = "F" + (vk - &H70 + 1).ToString
        End If

        If vk >= &H41 And vk <= &H5A Then
            str = Convert.ToChar(vk)
        End If

        If vk >= &H30 And vk <= &H39 Then
            str = (vk - &H30).ToString
        End If

        Return str

    End Function

    ''' <summary>
    ''' The key must be a letter, a digit or F1 to F12, and letters and digits also need at least
    ''' one modifier; for example, F5 alone is valid, plain A is not, and Shift with code &amp;H35
    ''' is valid.
    ''' </summary>
    Public Function isValidKc(ByVal kc As KeyCombine) As Boolean

        Dim hasModifier As Boolean = False

        If kc.isControl = True Or kc.isShift = True Or kc.isAlt = True Then
            hasModifier = True
        End If

        If (kc.nkey >= &H41 And kc.nkey <= &H5A) Or (kc.nkey >= &H30 And kc.nkey <= &H39) Or (kc.nkey >= &H70 And kc.nkey <= &H7B) Then
            '可以
        Else
            Return False
        End If

        If kc.nkey >= &H41 And kc.nkey <= &H5A Then
            If hasModifier = False Then
                Return False
            End If
        End If

        If kc.nkey >= &H30 And kc.nkey <= &H39 Then
            If hasModifier = False Then
                Return False
            End If
        End If

        Return True
    End Function


End Module
