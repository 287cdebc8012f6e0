' The host example: plays Excel's part and no more. It makes the stand-in Excel with a workbook,
' starts the licence stand-in, loads the add-in as the VSTO runtime does, registers its automation
' object as COM add-in "Audit", loads its ribbon, and then runs typed commands (see Execute); the
' add-in's dialogs show under Xvfb as windows.
Namespace ExcelHost
    ''' <summary>
    ''' Builds the single Host on the first Instance call, and its constructor works in a fixed
    ''' order: Excel gets the form's handle as its window, the licence listener starts before the
    ''' add-in is created and started, and the ribbon XML is parsed before its onLoad callback gets
    ''' this host as IRibbonUI. Callback finds a ribbon method by name through reflection, so Ask
    ''' and Click need only the markup. Main runs the message loop on the STA thread while a
    ''' background thread reads each line and marshals it there with Invoke, then reports forms that
    ''' have just become visible.
    ''' </summary>
    Public Class Host
        Implements IServiceProvider, Microsoft.Office.Core.IRibbonUI

        Public ReadOnly Excel As New Excel.Application()
        ''' <summary>Excel's main window, the active one.</summary>
        Public ReadOnly ExcelWindow As New Windows.Forms.Form() With {.Text = "Excel"}
        Public ReadOnly AddIn As Microsoft.Office.Tools.AddInBase
        Public ReadOnly Ribbon As Object
        Public ReadOnly RibbonXml As XDocument
        Private Shared s_instance As Host

        ''' <summary>
        ''' The one host of this process (the add-in's globals allow one add-in).
        ''' </summary>
        Public Shared Function Instance() As Host
            If s_instance Is Nothing Then s_instance = New Host()
            Return s_instance
        End Function

        Private Declare Function SetActiveWindow Lib "user32" (ByVal hWnd As Integer) As Integer
        Private Declare Function HotKeyOwner Lib "user32" (ByVal modifiers As Integer, ByVal vk As Integer, ByRef id As Integer) As IntPtr

        Private Sub New()
            Excel.Hwnd = ExcelWindow.Handle.ToInt32()
            SetActiveWindow(Excel.Hwnd)
            LicenceServer.Start()
            Dim asm = Reflection.Assembly.LoadFrom(IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "VelnoMex.dll"))
            AddIn = Activator.CreateInstance(asm.GetType("VelnoMex.ThisAddIn"), New Microsoft.Office.Tools.Excel.ApplicationFactory(), Me)
            AddIn.RuntimeStartup()
            Excel.COMAddIns.Item("Audit").Object = AddIn.RuntimeAutomationObject()
            Dim extensibility = AddIn.RuntimeRibbon()
            Ribbon = extensibility
            RibbonXml = XDocument.Parse(extensibility.GetCustomUI("Microsoft.Excel.Workbook"))
            Callback(RibbonXml.Root.Attribute("onLoad").Value, Me)
        End Sub

        Private Function GetService(serviceType As Type) As Object Implements IServiceProvider.GetService
            If serviceType Is GetType(Excel.Application) Then Return Excel
            Return Nothing
        End Function

        ' The host asks the callbacks afresh each time it shows the ribbon, so nothing is kept.
        Private Sub InvalidateControl(ControlID As String) Implements Microsoft.Office.Core.IRibbonUI.InvalidateControl
        End Sub

        Private Class RibbonControl
            Implements Microsoft.Office.Core.IRibbonControl
            Public Property Id As String Implements Microsoft.Office.Core.IRibbonControl.Id
        End Class

        Public Function Callback(name As String, ParamArray args() As Object) As Object
            Return Ribbon.GetType().GetMethod(name).Invoke(Ribbon, args)
        End Function

        ''' <summary>
        ''' A control's attribute, or what its get... callback answers for it.
        ''' </summary>
        Private Function Ask(el As XElement, attr As String, fallback As Object) As Object
            If el.Attribute(attr) IsNot Nothing Then Return el.Attribute(attr).Value
            Dim getter = el.Attribute("get" & Char.ToUpper(attr(0)) & attr.Substring(1))
            If getter Is Nothing Then Return fallback
            Return Callback(getter.Value, New RibbonControl With {.Id = el.Attribute("id").Value})
        End Function

        Private Function Controls() As IEnumerable(Of XElement)
            Return RibbonXml.Descendants().Where(Function(e) e.Attribute("id") IsNot Nothing)
        End Function

        ''' <summary>
        ''' Clicks a control as a user does: its onAction callback, with the new state of a toggle.
        ''' </summary>
        Public Sub Click(id As String)
            Dim el = Controls().First(Function(e) e.Attribute("id").Value = id)
            Dim control As New RibbonControl With {.Id = id}
            If el.Name.LocalName = "toggleButton" Then
                Callback(el.Attribute("onAction").Value, control, Not CBool(Ask(el, "pressed", False)))
            Else
                Callback(el.Attribute("onAction").Value, control)
            End If
        End Sub

        ''' <summary>
        ''' Presses a key such as "Ctrl+D" or "Ctrl+Shift+F5": as Windows does, WM_HOTKEY goes to the
        ''' window that registered it. False when no window holds the key.
        ''' </summary>
        Public Function PressKey(keys As String) As Boolean
            Dim modifiers As Integer = 0, vk As Integer = 0
            For Each part As String In keys.ToUpper().Split("+"c).Select(Function(p) p.Trim())
                Select Case part
                    Case "ALT" : modifiers = modifiers Or 1
                    Case "CTRL" : modifiers = modifiers Or 2
                    Case "SHIFT" : modifiers = modifiers Or 4
                    Case Else : vk = If(part.Length > 1 AndAlso part(0) = "F"c, &H70 + CInt(part.Substring(1)) - 1, AscW(part(0)))
                End Select
            Next
            Dim id As Integer = 0
            Dim owner As IntPtr = HotKeyOwner(modifiers, vk, id)
            If owner = IntPtr.Zero Then Return False
            ' Windows posts WM_HOTKEY (0x312) to the owning thread's message queue; here the
            ' owner's WndProc runs at once, on the calling thread, before PressKey returns.
            Dim msg = Windows.Forms.Message.Create(owner, &H312, New IntPtr(id), New IntPtr(vk << 16 Or modifiers))
            GetType(Windows.Forms.Control).GetMethod("WndProc", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).
                Invoke(Windows.Forms.Control.FromHandle(owner), {msg})
            Return True
        End Function

        ''' <summary>
        ''' One typed command; returns what it shows.
        ''' </summary>
        Public Function Execute(line As String) As String
            Dim words() As String = line.Trim().Split({" "c}, 3, StringSplitOptions.RemoveEmptyEntries)
            If words.Length = 0 Then Return ""
            Dim sheet As Excel.Worksheet = Excel.ActiveSheet
            Select Case words(0).ToLower()
                Case "set"
                    Dim text As String = If(words.Length > 2, words(2), "")
                    sheet.Range(words(1)).Value = If(IsNumeric(text), CObj(CDbl(text)), text)
                Case "select"
                    sheet.Range(words(1)).Select()
                Case "click"
                    Click(words(1))
                Case "ribbon"
                    Return String.Join(vbLf, Controls().Select(Function(e) e.Attribute("id").Value & vbTab & CStr(Ask(e, "label", "")) &
                        vbTab & If(CBool(Ask(e, "visible", True)), "visible", "hidden") &
                        If(e.Name.LocalName = "toggleButton", vbTab & If(CBool(Ask(e, "pressed", False)), "pressed", "not pressed"), "")))
                Case "show"
                    Return String.Join(vbLf, sheet.Range(words(1)).Cast(Of Excel.Range)().Select(Function(c) c.Address(False, False) & vbTab & Describe(c)))
                Case "copy"
                    sheet.Range(words(1)).Copy()
                Case "key"
                    If Not PressKey(words(1)) Then Return "No window holds " & words(1)
                Case "undo"
                    Excel.Undo()
                Case "quit"
                    AddIn.RuntimeShutdown()
                Case Else
                    Return "Commands: set A1 text, select A1:B3, copy A1:B2, click <control id>, key Ctrl+D, ribbon, undo, show A1:C3, quit"
            End Select
            Return ""
        End Function

        Private Shared Function Describe(c As Excel.Range) As String
            Dim v As Object = c.Value
            Return If(v Is Nothing, "(empty)", """" & v.ToString() & """") & vbTab & "format " & c.NumberFormat &
                vbTab & "font " & c.Font.Name & " " & c.Font.Size & If(c.Font.Bold, " bold", "") & If(c.Font.Italic, " italic", "") &
                " colour " & c.Font.Color & vbTab & "fill " & c.Interior.Color
        End Function

        ''' <summary>
        ''' Reads commands from standard input while the Windows Forms message loop runs, so the
        ''' add-in's windows work.
        ''' </summary>
        <STAThread>
        Public Shared Sub Main()
            Dim ui As New Windows.Forms.Form()
            Dim handle = ui.Handle
            Dim host As Host = Instance()
            Dim shown As New HashSet(Of Windows.Forms.Form)
            Dim reader As New Threading.Thread(
                Sub()
                    Dim done As Boolean = False
                    Do
                        Console.Write("> ")
                        Dim line As String = Console.ReadLine()
                        If line Is Nothing Then line = "quit"
                        done = line.Trim().ToLower() = "quit"
                        ui.Invoke(Sub()
                                      Try
                                          Dim output As String = host.Execute(line)
                                          If output <> "" Then Console.WriteLine(output)
                                      Catch ex As Exception
                                          Console.WriteLine("error: " & If(ex.InnerException, ex).Message)
                                      End Try
                                      For Each f As Windows.Forms.Form In Windows.Forms.Application.OpenForms
                                          If f.Visible AndAlso shown.Add(f) Then Console.WriteLine("window opened: " & f.Text)
                                      Next
                                      shown.RemoveWhere(Function(f) Not f.Visible)
                                      If done Then Windows.Forms.Application.ExitThread()
                                  End Sub)
                    Loop Until done
                End Sub) With {.IsBackground = True}
            reader.Start()
            Windows.Forms.Application.Run()
        End Sub
    End Class
End Namespace
