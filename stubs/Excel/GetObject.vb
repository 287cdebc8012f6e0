' Stand-in for Visual Basic's GetObject, which fails under Mono: a module in the global namespace,
' so an unqualified GetObject call finds it before Microsoft.VisualBasic's.
Public Module ExcelGetObject
    ''' <summary>
    ''' "Excel.Application" gives the running stand-in Excel (a new one where none runs in this
    ''' process); a path gives a stand-in workbook for that file in it; anything else goes to
    ''' Visual Basic's own GetObject.
    ''' </summary>
    Public Function GetObject(Optional ByVal PathName As String = Nothing, Optional ByVal [Class] As String = Nothing) As Object
        If String.IsNullOrEmpty(PathName) AndAlso [Class] = "Excel.Application" Then
            Return Microsoft.Office.Interop.Excel.Application.Running()
        End If
        If Not String.IsNullOrEmpty(PathName) AndAlso String.IsNullOrEmpty([Class]) Then
            If Not IO.File.Exists(PathName) Then Throw New IO.FileNotFoundException(PathName)
            Return Microsoft.Office.Interop.Excel.Application.Running().Workbooks.Open(PathName)
        End If
        Return Interaction.GetObject(PathName, [Class])
    End Function
End Module
