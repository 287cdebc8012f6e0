' Launches AddinHelper.exe from AppPath on a background thread, passing the arguments "Audit
' reload" with no visible window, and logs each stage through Comm.PR. If the executable is
' missing, the call does nothing.
Option Explicit On
Imports System.IO
Imports System.Threading
Module AddinHelper
    Public Sub AddinReload()
        Dim t As New Thread(AddressOf readdin_thread)
        t.Start()
    End Sub

    Public Sub readdin_thread()
        Dim exePath As String = Path.Combine(AppPath, "AddinHelper.exe")
        If Not File.Exists(exePath) Then Exit Sub
        Comm.PR("readdin Thread")
        Try
            Comm.PR("readdin call exe")
            Dim si As New ProcessStartInfo
            With si
                .CreateNoWindow = True
                .FileName = exePath
                .WindowStyle = ProcessWindowStyle.Hidden
                .Arguments = "Audit" + " " + "reload"
            End With
            ' Process.Start can return Nothing, so ?. is used here. Disposing only releases the
            ' handle: the process keeps running and is not awaited.
            Process.Start(si)?.Dispose()

        Catch ex As Exception
            Comm.PR("readdin failed: " & ex.Message)
        End Try
        Comm.PR("readdin has exit")

    End Sub

End Module
