' Runs once to reload an Excel COM add-in and then exits. Form1_Load checks that no other process
' runs this executable, reads the add-in name and an operation from the command line, and attaches
' to a running Excel through the shared OpExcel instance. For "reload" it turns the add-in's
' Connect flag off and then on again.
Imports System.Threading

Namespace AddinHelper
Public Class Form1

    Private Sub Form1_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Any failing step, such as an add-in name that COMAddIns.Item cannot find, is skipped, so
        ' the handler still reaches the final Application.Exit.
        On Error Resume Next

        dbg.PR("AddinHelper Form1_Load")

        If IsExistsRunningInstance() = True Then '程序已连接程序有一个实例正在联接，说明已经执行过

            Application.Exit()
            Exit Sub
        End If

        Dim sAddinName As String = ""
        Dim sOpParam As String = ""

        Dim args = Environment.GetCommandLineArgs() '命令行数组

        ' Index 0 holds the executable path, so a count of 3 means exactly two user arguments:
        ' first the add-in name, then the operation.
        If args.Count = 3 Then
            sAddinName = args(1)
            sOpParam = args(2)
        Else
            Application.Exit()
            Exit Sub
        End If

        If sAddinName = "" Then
            Application.Exit()
            Exit Sub
        End If

        '连接到一个或多个正在运行的Excel实例
        dbg.PR("AddinHelper ")
        Dim xlApp As Microsoft.Office.Interop.Excel.Application
        xlApp = OpExcel.Instance.GetXlApp()

        If xlApp Is Nothing Then
            Application.Exit()
            Exit Sub
        End If


        ' Only "reload", in any letter case, does any work. The add-in is disconnected and then
        ' reconnected, with 200 ms pauses around each switch.
        If sOpParam.ToLower() = "reload" Then
            Thread.Sleep(200)
            xlApp.COMAddIns.Item(sAddinName).Connect = False

            Thread.Sleep(200)
            xlApp.COMAddIns.Item(sAddinName).Connect = True

            Thread.Sleep(200)
        End If

        Application.Exit()
    End Sub

    Public Function GetParentFolder(ByVal p As String) As String
        Dim sParentFolder As String = ""

        Try


            Dim sFullPath As String
            sFullPath = System.IO.Path.GetFullPath(p)

            ' Dropping a trailing backslash makes GetDirectoryName return the folder's parent:
            ' "C:\a\b\" becomes "C:\a\b" and then "C:\a". An invalid path gives "".
            If sFullPath.EndsWith("\") Then
                sParentFolder = sFullPath.Substring(0, sFullPath.Length - 1)
            Else
                sParentFolder = sFullPath
            End If

            sParentFolder = System.IO.Path.GetDirectoryName(sParentFolder)

        Catch ex As Exception
            sParentFolder = ""
        End Try

        Return sParentFolder

    End Function

    Public Function IsExistsRunningInstance() As Boolean
        Try
            Dim currentProcess As Process = Process.GetCurrentProcess()
            Dim processes() As Process = Process.GetProcessesByName(currentProcess.ProcessName)
            For Each proc As Process In processes
                ' A process counts only if it has the same process name, a different Id and the
                ' same executable path. Any exception ends the scan and gives False.
                If (proc.Id <> currentProcess.Id) AndAlso (System.Reflection.Assembly.GetExecutingAssembly().Location.Replace("/", "\") = proc.MainModule.FileName) Then
                    Return True
                End If
            Next
        Catch ex As Exception
        Finally
        End Try

        Return False
    End Function


End Class
End Namespace
