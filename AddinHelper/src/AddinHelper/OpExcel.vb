' Wraps Excel automation around one attached Excel Application that is cached in shared fields.
' Callers get the lazily built instance through Instance and then call GetXlApp, or another method
' that calls AttachExcel when nothing is cached yet. The other methods use that Application or the
' ranges passed to them to pick, read, address, locate and select cells. Errors are suppressed in
' every method except GetXlApp, Instance and isExcelConnected, and the suppressing methods report
' failure through False, Nothing or "".
Option Explicit On

Imports System.Text.RegularExpressions
Imports Microsoft.Office.Interop

Namespace AddinHelper
Public Class OpExcel
    Private Shared m_xlApp As Microsoft.Office.Interop.Excel.Application = Nothing
    Private Shared m_isConnect As Boolean = False
    Private Shared m_instance As OpExcel = Nothing
    ''' <summary>
    ''' Holds each workbook object returned by AskForWorkbook for as long as the shared state lives.
    ''' </summary>
    Private Shared m_objectList As List(Of Object) = Nothing

    Private Sub New()
        ' This runs only once, because Instance builds the single object.
        m_objectList = New List(Of Object)
    End Sub

    Public Shared ReadOnly Property Instance() As OpExcel
        Get
            If m_instance Is Nothing Then
                m_instance = New OpExcel
            End If
            Return m_instance
        End Get
    End Property


    Public Function GetXlApp() As Microsoft.Office.Interop.Excel.Application
        If m_xlApp Is Nothing Then
            ' Once attached, the cached Application is reused and AttachExcel is not called again.
            If AttachExcel() = False Then
                Return Nothing
            End If
        End If

        Return m_xlApp
    End Function

    Public Function isExcelConnected() As Boolean
        Return m_isConnect
    End Function

    Public Function AttachExcel() As Boolean
        On Error Resume Next
        ' With the first argument omitted, GetObject only attaches to an Excel that is already
        ' running and never starts one. If none is running, the error is skipped and tempApp stays
        ' Nothing.
        Dim tempApp As Microsoft.Office.Interop.Excel.Application = GetObject(, "Excel.Application")

        ' TypeName gives "Nothing" when the attach failed, so only a real Excel Application object
        ' is cached.
        If TypeName(tempApp) = "Application" Then
            m_xlApp = tempApp
            m_isConnect = True
            Return True
        Else
            Return False
        End If
    End Function

    Public Function GetExcelRange(ByRef r As Excel.Range, ByRef errMsg As String) As Boolean
        On Error Resume Next
        errMsg = ""

        If m_xlApp Is Nothing Then
            If AttachExcel() = False Then
                errMsg = "请先打开Excel文件！"
                Return False
            End If
        End If

        m_xlApp.Visible = True

        Dim wb As Excel.Workbook = m_xlApp.ActiveWorkbook
        wb.Activate()

        Dim s As Object
        ' Type 8 asks Excel for a cell reference. When the user cancels, InputBox returns the
        ' Boolean False instead of Nothing.
        s = m_xlApp.InputBox("请在Excel表格中选取单元格", "请在Excel表格中选取单元格", , , , , , 8)

        If s Is Nothing Then
            Return False
        End If

        ' When s holds that False, the conversion to Range fails and jumps to L0, so a cancelled
        ' prompt returns False and leaves r unchanged.
        On Error GoTo L0
        r = s

        Return True

L0:
        Return False

    End Function
    Public Function AskForWorkbook(ByVal excelFilePath As String) As Excel.Workbook
        On Error Resume Next
        ' If the path cannot be opened, the error is skipped and Nothing is returned without being
        ' added to the list.
        Dim tmp As Object = GetObject(excelFilePath)

        If tmp IsNot Nothing Then
            If m_objectList Is Nothing Then
                m_objectList = New List(Of Object)
            End If

            m_objectList.Add(tmp)
        End If

        Return tmp
    End Function

    Public Function ReadRangeV(ByVal r As Excel.Range, Optional bSameInMergeRange As Boolean = False) As String
        On Error Resume Next
        Dim sVal As String = ""

        If r Is Nothing Then
            Return ""
        End If

        ' Excel stores a merged block's value only in its top-left cell. For example, with A1:A3
        ' merged and holding "x", reading A2 gives "" without the flag and "x" with it.
        If bSameInMergeRange = False Then
            If r.Value Is Nothing Then
                Return ""
            End If

            sVal = r.Value.ToString()
            Return sVal
        End If

        If bSameInMergeRange = True Then
            If r.MergeCells = True Then
                Dim rc As Excel.Range = r.MergeArea.Cells(1, 1)

                If rc Is Nothing Then
                    Return ""
                End If

                If rc.Value Is Nothing Then
                    Return ""
                End If

                sVal = rc.Value.ToString()

                Return sVal
            Else
                If r.Value Is Nothing Then
                    Return ""
                Else
                    sVal = r.Value.ToString()
                    Return sVal
                End If
            End If
        End If

        Return sVal
    End Function

    Public Function GetRangeAddrStyle(ByVal r As Excel.Range) As String
        On Error Resume Next
        Dim addrStyle As String = ""

        If r Is Nothing Then
            Return addrStyle
        End If

        ' Absolute markers are removed: "$B$3" becomes "B3", and a block "$A$1:$C$2" becomes
        ' "A1:C2".
        addrStyle = r.Address(, , Excel.XlReferenceStyle.xlA1).ToString().Replace("$", "")

        Return addrStyle
    End Function
    Public Function GetRangeColStr(ByVal r As Excel.Range) As String
        On Error Resume Next
        Dim addrStyle As String = ""

        If r Is Nothing Then
            Return addrStyle
        End If

        addrStyle = r.Address(, , Excel.XlReferenceStyle.xlA1).ToString().Replace("$", "")
        ' Stripping the digits keeps only column letters: "B3" becomes "B", and "A1:C2" becomes
        ' "A:C".
        addrStyle = Regex.Replace(addrStyle, "[0-9]+", "")

        Return addrStyle
    End Function

    Public Function GetLastBlankRow(ByVal startCell As Excel.Range, _
                   ByVal cols As Integer, _
                   ByRef r As Excel.Range) As Boolean

        On Error Resume Next
        If startCell Is Nothing Then
            Return False
        End If


        If cols < 0 Then
            Return False
        End If

        Dim iSheetLastRow As Long = startCell.Worksheet.Rows.Count

        If startCell.Column + cols >= iSheetLastRow Then
            Return False
        End If

        r = Nothing

        Dim Lastrow As Long = 1
        Dim tmp As Long

        ' For each of cols columns starting at startCell's column, End(xlUp) from the sheet's last
        ' row finds the lowest used cell, and +1 gives the first free row below it. The largest
        ' result wins: last used rows 5 and 8 give 9. An empty column stops at row 1 and gives 2.
        For n As Long = 1 To cols
            tmp = startCell.Worksheet.Cells(iSheetLastRow, startCell.Column + n - 1).End(Excel.XlDirection.xlUp).Row + 1

            If tmp > Lastrow Then
                Lastrow = tmp
            End If
        Next

        ' The result is never above startCell, and when cols is 0 the loop is skipped, so
        ' startCell's own row is used.
        If Lastrow < startCell.Row Then
            Lastrow = startCell.Row
        End If

        r = startCell.Worksheet.Cells(Lastrow, startCell.Column)

        Return True
    End Function

    Public Function ShowUserSelectRange(ByVal r As Excel.Range) As Object
        On Error Resume Next
        If r IsNot Nothing Then
            r.Application.Visible = True
            r.Worksheet.Activate()
            r.Select()
        End If
        ' The return value is always Nothing, so callers gain nothing from it.
        Return Nothing
    End Function

End Class
End Namespace
