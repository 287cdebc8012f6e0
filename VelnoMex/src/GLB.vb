' Holds state shared across the add-in as module fields: the Excel application and ribbon UI, a
' BooksEvent and a Lan instance, the version as a number and as a string, and the g_Cur name and
' path strings.
Imports Microsoft.Office.Tools.Ribbon
Imports System.Deployment
Imports Excel = Microsoft.Office.Interop.Excel

Friend Module GLB

    Public xlRibbonUI As Microsoft.Office.Core.IRibbonUI

    Public xlApp As Excel.Application
    Public ExcelBooksEvents As BooksEvent

    Public gLan As Lan = New Lan()

    Public Const G_FCELL_VERSION As Double = 140.0
    Public Const G_FCELL_VERSION_STRING As String = "1.4.0"
    Public AppPath As String

    Public g_CurwbName As String
    Public g_CurwsName As String
    Public g_CurwbPath As String
    Public g_TitleColorIndex As Integer = 37

End Module
