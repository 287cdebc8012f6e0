''' <summary>
''' Startup fills the shared state in order: the Excel application first, since the event forwarder
''' is built from it, then the add-in folder, registration check, EasyInput and hotkeys; Shutdown
''' stops EasyInput and the hotkeys. Office also gets the ribbon and the undo automation object
''' here.
''' </summary>
Public Class ThisAddIn

    Private Sub ThisAddIn_Startup(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Startup
        GLB.xlApp = Me.Application
        ' The add-in's own folder: Office runs a shadow copy, so the code base tells where it lies.
        AppPath = IO.Path.GetDirectoryName(New Uri(GetType(ThisAddIn).Assembly.CodeBase).LocalPath)
        ExcelBooksEvents = New BooksEvent(xlApp)
        AuditReg.ReCheckReg()
        EasyInput_Init()
        InitRegKey()
    End Sub

    Private Sub ThisAddIn_Shutdown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shutdown
        EasyInput_Stop()
        StopRegKey()
    End Sub

    Protected Overrides Function CreateRibbonExtensibilityObject() As Microsoft.Office.Core.IRibbonExtensibility
        Return New Ribbon()
    End Function

    Protected Overrides Function RequestComAddInAutomationService() As Object
        Return New AddInUtilities()
    End Function

End Class
