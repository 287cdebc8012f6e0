' Stand-in for the VSTO runtime's AddInBase: the steps that Office's loader runs on an add-in, as
' the generated ThisAddIn code overrides them.
Namespace Microsoft.Office.Tools
    Public MustInherit Class AddInBase
        Public Event Startup As EventHandler
        Public Event Shutdown As EventHandler

        Private ReadOnly m_services As IServiceProvider

        Protected Sub New(factory As Microsoft.Office.Tools.Excel.ApplicationFactory, serviceProvider As IServiceProvider,
                          primaryCookie As String, identifier As String)
            m_services = serviceProvider
        End Sub

        ''' <summary>The host object of that type, from the host's service provider.</summary>
        Protected Function GetHostItem(Of T)(type As Type, cookie As String) As T
            Return CType(m_services.GetService(type), T)
        End Function

        Protected Overridable Sub Initialize()
        End Sub

        Protected Overridable Sub FinishInitialization()
            OnStartup()
        End Sub

        Protected Overridable Sub OnStartup()
            RaiseEvent Startup(Me, EventArgs.Empty)
        End Sub

        Protected Overridable Sub OnShutdown()
            RaiseEvent Shutdown(Me, EventArgs.Empty)
        End Sub

        Protected Overridable Function CreateRibbonExtensibilityObject() As Microsoft.Office.Core.IRibbonExtensibility
            Return Nothing
        End Function

        Protected Overridable Function RequestComAddInAutomationService() As Object
            Return Nothing
        End Function

        ''' <summary>Loading: what the runtime calls when Office connects the add-in.</summary>
        Public Sub RuntimeStartup()
            Initialize()
            FinishInitialization()
        End Sub

        Public Sub RuntimeShutdown()
            OnShutdown()
        End Sub

        ''' <summary>What Office asks the add-in for: its ribbon and its automation object.</summary>
        Public Function RuntimeRibbon() As Microsoft.Office.Core.IRibbonExtensibility
            Return CreateRibbonExtensibilityObject()
        End Function

        Public Function RuntimeAutomationObject() As Object
            Return RequestComAddInAutomationService()
        End Function
    End Class
End Namespace
