' Stand-in for Office's COM add-in list of a running Excel, reached late-bound as Excel's is.
Namespace Microsoft.Office.Interop.Excel
    Public Class COMAddIns
        Friend ReadOnly m_list As New Dictionary(Of String, COMAddIn)(StringComparer.OrdinalIgnoreCase)

        ''' <summary>
        ''' The add-in of that ProgId, listed (connected) on its first call.
        ''' </summary>
        Public Function Item(Index As Object) As COMAddIn
            Dim name As String = CStr(Index)
            If Not m_list.ContainsKey(name) Then m_list(name) = New COMAddIn(name)
            Return m_list(name)
        End Function
    End Class

    Public Class COMAddIn
        Private m_connect As Boolean = True
        Public ReadOnly Property ProgId As String
        ''' <summary>The add-in's automation object.</summary>
        Public Property [Object] As Object

        Friend Sub New(progId As String)
            Me.ProgId = progId
        End Sub

        ''' <summary>
        ''' Each change is printed, e.g. "COMAddIn Audit: Connect = False".
        ''' </summary>
        Public Property Connect As Boolean
            Get
                Return m_connect
            End Get
            Set(value As Boolean)
                If value = m_connect Then Return
                m_connect = value
                Console.WriteLine("COMAddIn " & ProgId & ": Connect = " & value)
            End Set
        End Property
    End Class
End Namespace
