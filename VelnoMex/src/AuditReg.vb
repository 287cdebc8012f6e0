''' <summary>
''' Sets the shared registration flags in two stages. ReCheckReg fills g_isReg and g_isInProbation
''' from the quick stored checks. It then starts a thread that waits two seconds, overwrites g_isReg
''' with the deep check and leaves that check's reason text in g_RegInfo.
''' </summary>
Module AuditReg
    Public g_isReg As Boolean = False
    Public g_isInProbation As Boolean = True
    Public g_RegInfo As String = ""

    Sub ReCheckReg()

        Dim regSoft = New Audit_SoftReg_OnLine()
        g_isReg = regSoft.isReg()
        g_isInProbation = regSoft.isInProbation()

        ' 使用线程进行深度检测
        Dim t As New System.Threading.Thread(AddressOf checkReg_thread)
        t.Start()
    End Sub

    Sub checkReg_thread()
        PR("checkReg_thread ")
        Try
            System.Threading.Thread.Sleep(2000)
            Dim regSoft = New Audit_SoftReg_OnLine()
            g_isReg = regSoft.isReg_Deep(g_RegInfo)

        Catch ex As Exception
        End Try
        PR("checkReg_thread has exit")
    End Sub
End Module
