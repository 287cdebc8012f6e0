' Stand-in for Excel's Application (a host program, not rebuilt): plain state and an in-memory
' workbook, with only the members the project calls.
Namespace Microsoft.Office.Interop.Excel
    Public Class Application
        Private Shared s_running As Application

        Public Property Visible As Boolean = True
        Public ReadOnly Property Workbooks As Workbooks
        Public ReadOnly Property COMAddIns As Object = New COMAddIns()
        Friend m_activeWorkbook As Workbook
        Friend m_selection As Range

        ' Plain state, as the add-in's EnFast saves and restores it.
        Public Property Calculation As XlCalculation = XlCalculation.xlCalculationAutomatic
        Public Property EnableEvents As Boolean = True
        Public Property ScreenUpdating As Boolean = True
        Public Property DisplayStatusBar As Boolean = True
        Public Property DisplayAlerts As Boolean = True

        Public Event SheetSelectionChange(Sh As Object, Target As Range)

        ''' <summary>Excel's main window: the host gives it one.</summary>
        Public Property Hwnd As Integer
        Public Property WindowState As XlWindowState = XlWindowState.xlMaximized
        ''' <summary>The range that Copy marked, while CutCopyMode is on.</summary>
        Friend m_copied As Range
        Private m_cutCopyMode As XlCutCopyMode

        ''' <summary>
        ''' xlCopy or xlCut while a range is marked for pasting; setting False (0) clears the mark.
        ''' </summary>
        Public Property CutCopyMode As XlCutCopyMode
            Get
                Return m_cutCopyMode
            End Get
            Set(value As XlCutCopyMode)
                m_cutCopyMode = value
                If value = 0 Then m_copied = Nothing
            End Set
        End Property

        ''' <summary>
        ''' A new Excel starts with one workbook and becomes the running one that GetObject finds.
        ''' </summary>
        Public Sub New()
            Workbooks = New Workbooks(Me)
            Workbooks.Add()
            m_selection = ActiveSheet.Range("A1")
            s_running = Me
        End Sub

        ''' <summary>
        ''' The Excel that runs in this process, started here when there is none yet.
        ''' </summary>
        Public Shared Function Running() As Application
            If s_running Is Nothing Then s_running = New Application()
            Return s_running
        End Function

        Public ReadOnly Property ActiveWorkbook As Workbook
            Get
                Return m_activeWorkbook
            End Get
        End Property

        Public ReadOnly Property ActiveSheet As Object
            Get
                If m_activeWorkbook Is Nothing Then Return Nothing
                Return m_activeWorkbook.ActiveSheet
            End Get
        End Property

        ''' <summary>
        ''' The selected range, as Object like Excel's.
        ''' </summary>
        Public ReadOnly Property Selection As Object
            Get
                Return m_selection
            End Get
        End Property

        ''' <summary>
        ''' The top-left cell of the selection.
        ''' </summary>
        Public ReadOnly Property ActiveCell As Range
            Get
                Return m_selection(1, 1)
            End Get
        End Property

        ''' <summary>
        ''' Makes a range the selection and tells the handlers of SheetSelectionChange.
        ''' </summary>
        Friend Sub SelectRange(r As Range)
            m_selection = r
            RaiseEvent SheetSelectionChange(r.Worksheet, r)
        End Sub

        ''' <summary>
        ''' The cells that all the ranges share, or Nothing where they share none.
        ''' </summary>
        Public Function Intersect(Arg1 As Range, Arg2 As Range) As Range
            If Arg1 Is Nothing OrElse Arg2 Is Nothing Then Return Nothing
            Dim parts As New List(Of Range)
            For Each a As Range In Arg1.Areas
                For Each b As Range In Arg2.Areas
                    Dim r1 = Math.Max(a.Row1, b.Row1), c1 = Math.Max(a.Col1, b.Col1)
                    Dim r2 = Math.Min(a.Row2, b.Row2), c2 = Math.Min(a.Col2, b.Col2)
                    If r1 <= r2 AndAlso c1 <= c2 Then parts.Add(New Range(a.Worksheet, r1, c1, r2, c2))
                Next
            Next
            If parts.Count = 0 Then Return Nothing
            If parts.Count = 1 Then Return parts(0)
            Return New Range(parts)
        End Function

        Private m_undoProcedure As String

        ''' <summary>
        ''' Names the procedure that Excel's next Undo runs.
        ''' </summary>
        Public Sub OnUndo(Text As String, Procedure As String)
            m_undoProcedure = Procedure
        End Sub

        ''' <summary>
        ''' Runs the procedure that OnUndo named, on the automation objects of the connected COM
        ''' add-ins that have it, once.
        ''' </summary>
        Public Sub Undo()
            Dim procedure As String = m_undoProcedure
            m_undoProcedure = Nothing
            If procedure Is Nothing Then Return
            For Each addin As COMAddIn In CType(COMAddIns, COMAddIns).m_list.Values
                If addin.Connect AndAlso addin.Object IsNot Nothing AndAlso addin.Object.GetType().GetMethod(procedure) IsNot Nothing Then
                    CallByName(addin.Object, procedure, CallType.Method)
                End If
            Next
        End Sub

        ''' <summary>
        ''' Type 8 asks for an address and returns that range of the active sheet; any other type
        ''' returns the text typed. Cancel (an empty answer) returns False, as Excel does.
        ''' </summary>
        Public Function InputBox(Prompt As String, Optional Title As Object = Nothing, Optional [Default] As Object = Nothing,
                                 Optional Left As Object = Nothing, Optional Top As Object = Nothing, Optional HelpFile As Object = Nothing,
                                 Optional HelpContextID As Object = Nothing, Optional Type As Object = Nothing) As Object
            Dim answer As String = Interaction.InputBox(Prompt, If(Title Is Nothing, "Input", CStr(Title)), If([Default] Is Nothing, "", CStr([Default])))
            If answer = "" Then Return False
            If Type IsNot Nothing AndAlso CInt(Type) = 8 Then Return ActiveSheet.Range(answer)
            Return answer
        End Function
    End Class

    Public Class Workbooks
        Implements IEnumerable
        Private ReadOnly m_app As Application
        Private ReadOnly m_list As New List(Of Workbook)

        Friend Sub New(app As Application)
            m_app = app
        End Sub

        Public Function Add() As Workbook
            Return Open("Book" & (m_list.Count + 1))
        End Function

        ''' <summary>
        ''' Opens a workbook of that name with one empty sheet, and activates it.
        ''' </summary>
        Public Function Open(Filename As String) As Workbook
            Dim wb As New Workbook(m_app, Filename)
            m_list.Add(wb)
            wb.Activate()
            Return wb
        End Function

        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return m_list.GetEnumerator()
        End Function
    End Class

    Public Class Workbook
        Public ReadOnly Property Application As Application
        Public ReadOnly Property FullName As String
        Friend m_activeSheet As Worksheet

        Friend Sub New(app As Application, fullName As String)
            Application = app
            Me.FullName = fullName
            m_activeSheet = New Worksheet(Me)
        End Sub

        Public ReadOnly Property ActiveSheet As Object
            Get
                Return m_activeSheet
            End Get
        End Property

        Public Sub Activate()
            Application.m_activeWorkbook = Me
        End Sub
    End Class
End Namespace
