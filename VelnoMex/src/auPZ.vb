''' <summary>
''' Collects name and direction pairs and pairs up the names on two opposite sides. Add appends to
''' the parallel lists yiNameList and dirList and keeps each row's first direction in dirDic. GenRlt
''' takes the first two distinct non-empty directions as d1 and d2 and stores each side's distinct
''' names, comma-joined, in rltDic. GetOpp reads the other side from rltDic, so it returns "" until
''' GenRlt has run. For example, adding Cash/D, Sales/C, Cash/D gives rltDic("D")="Cash" and
''' rltDic("C")="Sales", and GetOpp("D") returns "Sales".
''' </summary>
Public Class auPZ

    Public pz As String

    Public dirDic As New Dictionary(Of Long, String) '科目序列
    Public yiNameList As New List(Of String)
    Public dirList As New List(Of String)

    Public d1 As String = "" '一边科目集合DIR1
    Public d2 As String = "" '一边科目集合DIR2

    Public rltDic As New Dictionary(Of String, String) '对方科目关联结果


    Sub Add(ByVal yiName As String, ByVal dir As String, ByVal rowIndex As Long)
        yiNameList.Add(yiName)
        dirList.Add(dir)
        ' A repeated row index keeps the direction it was first added with.
        If dirDic.ContainsKey(rowIndex) = False Then
            dirDic.Add(rowIndex, dir)
        End If
    End Sub

    Sub GenRlt()
        On Error Resume Next
        Dim lst As List(Of String)
        Dim i As Long = 0
        ' Both sides are cleared, so the directions met in this pass define d1 and d2 afresh.
        d1 = ""
        d2 = ""
        Dim dic1 As New Dictionary(Of String, Integer)
        Dim dic2 As New Dictionary(Of String, Integer)
        Dim dir As String
        Dim yiName As String

        For i = 0 To yiNameList.Count - 1
            dir = dirList(i)
            yiName = yiNameList(i)
            ' Entries with an empty direction are skipped. Names under a third distinct direction
            ' match no branch and never reach the result.
            If dir = "" Then
                Continue For
            End If
            '-------------------分组
            If d1 = dir Then
                If dic1.ContainsKey(yiName) = False Then
                    dic1.Add(yiName, 0)
                End If
            ElseIf d2 = dir Then
                If dic2.ContainsKey(yiName) = False Then
                    dic2.Add(yiName, 0)
                End If
            ElseIf d1 = "" Then
                d1 = dir
                dic1.Add(yiName, 0)
            ElseIf d2 = "" Then
                d2 = dir
                dic2.Add(yiName, 0)
            Else

            End If
            '-------------------分组
        Next

        lst = New List(Of String)
        If dic1.Count > 0 Then
            lst.Clear()
            ' Names are taken from dictionary keys, so a name added several times on one side
            ' appears once in the joined string.
            lst = dic1.Keys.ToList

            Dim mys As String
            mys = ""
            For i = 0 To lst.Count - 1
                If i = 0 Then
                    mys = lst(i)
                Else
                    mys = mys & "," & lst(i)
                End If
            Next
            rltDic.Add(d1, mys)
        End If
        If dic2.Count > 0 Then
            lst.Clear()
            lst = dic2.Keys.ToList
            Dim mys As String
            mys = ""
            For i = 0 To lst.Count - 1
                If i = 0 Then
                    mys = lst(i)
                Else
                    mys = mys & "," & lst(i)
                End If
            Next
            rltDic.Add(d2, mys)
        End If
    End Sub

    ''' <summary>
    ''' Gives the other side's joined names; an empty or unknown direction or an empty opposite side
    ''' returns "".
    ''' </summary>
    Function GetOpp(ByVal dir As String) As String
        On Error Resume Next

        GetOpp = ""
        If dir = d1 Then
            If rltDic.ContainsKey(d2) Then
                GetOpp = rltDic(d2)
            End If
        ElseIf dir <> "" AndAlso dir = d2 Then
            If rltDic.ContainsKey(d1) Then
                GetOpp = rltDic(d1)
            End If
        Else

        End If
    End Function


End Class
