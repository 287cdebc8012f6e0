' Stand-in for Office's ribbon interfaces (Microsoft.Office.Core): what Office hands an add-in and asks of it.
Namespace Microsoft.Office.Core
    ''' <summary>The add-in's side: gives the ribbon's XML.</summary>
    Public Interface IRibbonExtensibility
        Function GetCustomUI(RibbonID As String) As String
    End Interface

    ''' <summary>Office's side, handed to the markup's onLoad callback.</summary>
    Public Interface IRibbonUI
        Sub InvalidateControl(ControlID As String)
    End Interface

    ''' <summary>The control that a callback is called for.</summary>
    Public Interface IRibbonControl
        ReadOnly Property Id As String
    End Interface
End Namespace

' Stand-in for the VSTO runtime's ribbon types that the generated ThisRibbonCollection names.
Namespace Microsoft.Office.Tools.Ribbon
    Public Class RibbonFactory
    End Class

    Public MustInherit Class RibbonCollectionBase
        Protected Sub New(factory As RibbonFactory)
        End Sub
    End Class
End Namespace

Namespace Microsoft.Office.Tools.Excel
    ''' <summary>The VSTO runtime's factory that an Excel add-in is built with.</summary>
    Public Class ApplicationFactory
        Private ReadOnly m_ribbonFactory As New Microsoft.Office.Tools.Ribbon.RibbonFactory()

        Public Function GetRibbonFactory() As Microsoft.Office.Tools.Ribbon.RibbonFactory
            Return m_ribbonFactory
        End Function
    End Class
End Namespace
