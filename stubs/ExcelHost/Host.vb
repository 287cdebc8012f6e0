' The host example: plays Excel's part and no more. It makes the stand-in Excel with a workbook,
' starts the licence stand-in, loads the add-in as the VSTO runtime does, registers its automation
' object as COM add-in "Audit", loads its ribbon, and then runs typed commands (see Execute); the
' add-in's dialogs show under Xvfb as windows.
Namespace ExcelHost
    Public Class Host
        Implements IServiceProvider, Microsoft.Office.Core.IRibbonUI

        Public ReadOnly Excel As New Excel.Application()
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

        Private Sub New()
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
        Private Sub Invalidate() Implements Microsoft.Office.Core.IRibbonUI.Invalidate
        End Sub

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
                Case "undo"
                    Excel.Undo()
                Case "quit"
                    AddIn.RuntimeShutdown()
                Case Else
                    Return "Commands: set A1 text, select A1:B3, click <control id>, ribbon, undo, show A1:C3, quit"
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
