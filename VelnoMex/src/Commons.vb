' Provides general helpers for an Excel add-in: saving and reading settings under a fixed
' application and section name, walking the current Excel selection, converting colors and
' strings, splitting paths, copying folders and showing message boxes. The selection helper reads
' the shared xlApp field, so that field must be set before it is called. PR sends its text to the
' debugger output. Most helpers use On Error Resume Next, so errors give default or partial
' results instead of exceptions.
Imports System.Text.RegularExpressions
Imports Excel = Microsoft.Office.Interop.Excel
Imports System.Drawing

Public Class RegisterHelper

    Public Shared Function getRegistry(strKey As String) As String
        On Error Resume Next
        getRegistry = ""
        ' GetSetting returns the supplied default "" when the key was never saved, so callers
        ' cannot tell a missing key from an empty stored value.
        getRegistry = GetSetting("Audit", "RegSetting", strKey, "")
        If Err.Number > 0 Then Return "" '未设置返回空
    End Function

    Public Shared Function setRegistry(strKey As String, strVal As String) As Boolean
        On Error Resume Next
        SaveSetting("Audit", "RegSetting", strKey, strVal)
        ' The result is True in every case, because On Error Resume Next lets any SaveSetting
        ' error pass.
        Return True
    End Function
End Class

Friend Module Comm
    Public Function getSelectionRanges(ByRef count As Integer)
        On Error Resume Next
        ' The array has one slot per selected cell. Merged cells fill fewer slots, so entries from
        ' index count onward stay Nothing.
        Dim r(xlApp.Selection.count - 1) As Excel.Range
        Dim i, j As Integer
        i = 0
        For j = 1 To xlApp.Selection.Areas.count
            Dim cel As Excel.Range
            For Each cel In xlApp.Selection.Areas(j).Cells
                If cel.MergeCells Then
                    PR("MergeCells " & cel.MergeArea.Address(ReferenceStyle:=Excel.XlReferenceStyle.xlA1))
                    ' Only the top-left cell of a merged area matches the area's first cell, so
                    ' each merged area is added once, as the whole merged range.
                    If cel.MergeArea.Cells(1, 1).Address(ReferenceStyle:=Excel.XlReferenceStyle.xlA1) = cel.Address(ReferenceStyle:=Excel.XlReferenceStyle.xlA1) Then
                        'MergeCells的地址和第一个Cell的成员合并区地址一样。
                        r(i) = cel.MergeArea.Cells.Offset(0, 0)
                        i += 1
                    End If
                Else
                    r(i) = cel
                    i += 1
                End If
            Next
        Next
        ' count tells callers how many leading entries of the returned array are filled.
        count = i
        PR("getSelectionRanges:  " & i)
        Return r
    End Function

    Public Function vbstrlen(ByVal s As String) As Long
        ' Counts bytes in Encoding.Default, unlike Len, so a character that takes two bytes in
        ' that code page counts as 2.
        Return System.Text.Encoding.Default.GetByteCount(s)
    End Function

    Public Sub PR(dbgOutput As String)

        On Error Resume Next
        OutputDebugString(dbgOutput)

    End Sub

    Public Function SplitFilePath(fullp As String, ByRef path As String, ByRef name As String) As Boolean
        Dim i As Integer


        If IsDBNull(fullp) Then
            Return False
        End If

        ' The path keeps its trailing backslash, so "C:\a\b.xls" gives path "C:\a\" and name
        ' "b.xls". With no backslash, both ByRef outputs are left unchanged.
        i = InStrRev(fullp, "\")
        If (i = 0) Then
            Return False
        End If

        path = Left(fullp, i)
        name = Right(fullp, Len(fullp) - i)
        Return True


    End Function


    Public Function IsCtrlON() As Boolean
        Dim s2 As Long

        On Error Resume Next
        ' Bit &H8000 means the key is down right now.
        s2 = GetAsyncKeyState(Keys.ControlKey)
        PR("GetAsyncKeyState: " & s2)
        If (s2 And &H8000) <> 0 Then
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' 复制文件夹
    ''' </summary>
    ''' <param name="sPath">原文件夹</param>
    ''' <param name="dPath">目标文件夹</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function CopyFolder(ByVal sPath As String, ByVal dPath As String) As Boolean
        CopyFolder = False
        ' Existing files are overwritten; an exception, here or in a subfolder, returns False and
        ' keeps anything already copied.
        Try
            If Not IO.Directory.Exists(dPath) Then
                IO.Directory.CreateDirectory(dPath)
            End If
            Dim sDir As New IO.DirectoryInfo(sPath)
            For Each fi As IO.FileInfo In sDir.GetFiles
                fi.CopyTo(dPath & "\\" & fi.Name, True)
            Next
            For Each di As IO.DirectoryInfo In sDir.GetDirectories
                If Not CopyFolder(di.FullName, dPath & "//" & di.Name) Then Exit Function
            Next
            CopyFolder = True
        Catch ex As Exception
            CopyFolder = False
        End Try
    End Function

    Public Function Color2Long(c As Color) As Long
        On Error Resume Next
        Dim lc As Long = 0

        With c
            ' Packs red into the low byte, green into the next byte and blue into the third, so
            ' R=255, G=128, B=0 gives 255 + 32768 = 33023.
            lc = (CLng(.B * 65536.0) Or CLng(.G * 256.0)) Or .R
        End With
        Return lc
    End Function

    Public Function Long2Color(lc As Long) As Color
        On Error Resume Next
        Dim c As Color = Color.White
        Dim r, g, b As Long

        With c
            ' Unpacks the low byte first, reversing Color2Long: 33023 gives r=255, the remaining
            ' 128 gives g=128, and b=0 is left.
            r = lc Mod 256 : lc = lc \ 256
            g = lc Mod 256 : lc = lc \ 256
            b = lc
            c = Color.FromArgb(r, g, b)
        End With
        Return c
    End Function

    Public Function MSGTT(ByVal prompt As String, Optional ByVal buttons As MsgBoxStyle = MsgBoxStyle.OkOnly, Optional ByVal title As String = "<Default>") As Object
        ' The "<Default>" marker is replaced by the title stored in the resources.
        If (title = "<Default>") Then
            title = My.Resources.MSGTT
        End If
        Return MsgBox(prompt, buttons, title)
    End Function

    Public Function TransferToVaildRibbonString(v As String) As String
        Dim s As String = ""
        ' Each run of one or more of these characters becomes a single underscore, so "a&&b"
        ' becomes "a_b".
        Dim re = New Regex("[&<>'""]+")
        s = re.Replace(v, "_")
        re = Nothing
        Return s
    End Function
End Module
