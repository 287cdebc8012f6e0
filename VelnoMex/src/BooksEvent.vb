''' <summary>
''' Holds Excel's application with its events and hands them on to the tools.
''' </summary>
Public Class BooksEvent
    Private WithEvents xlApp As Excel.Application

    Public Sub New(ByVal app As Excel.Application)
        xlApp = app
    End Sub

    Private Sub xlApp_SheetSelectionChange(ByVal Sh As Object, ByVal Target As Excel.Range) Handles xlApp.SheetSelectionChange
        EasyInput_SelectionChange(Sh, Target)
    End Sub
End Class
