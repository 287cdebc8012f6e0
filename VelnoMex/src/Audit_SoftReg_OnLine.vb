Imports System.Security.Cryptography

''' <summary>
''' Registration and trial state is kept through GetSetting/SaveSetting under the app name and the
''' section "Reg". The user name check value, the registration time and the install time are stored
''' encrypted with Simple3Des under the class key. Registering and unregistering must pass the
''' online SOAP service before any stored name or serial changes.
''' </summary>
Public Class Audit_SoftReg_OnLine

    ''' <summary>
    ''' Number of days compared against the decrypted install time in isInProbation.
    ''' </summary>
    Const m_TrialDays = 30          '30天试用
    Const m_AppName = "Audit"
    Const m_WebSerPwd = "YOUR_SERVICE_PASSWORD"
    Const m_DesKey As String = "YOUR_DES_KEY"     '加密本文

    Public Function GetTrialDays() As Integer
        On Error Resume Next
        Return m_TrialDays
    End Function


    ''' <summary>
    ''' Reads only the stored ISREG flag: "1" gives True, and any other number, non-numeric text or
    ''' an exception gives False. It verifies nothing else; isReg_Deep does that and rewrites the
    ''' flag.
    ''' </summary>
    Public Function isReg() As Boolean
        Try
            Dim reg = GetSetting(m_AppName, "Reg", "ISREG", "0")

            If IsNumeric(reg) Then
                If Convert.ToInt32(reg) = 1 Then
                    PR("已经注册")
                    Return True
                Else
                    PR("未注册")
                End If
            End If
        Catch ex As Exception
            Return False
        End Try
        Return False
    End Function

    ''' <summary>
    ''' Checks run in order: name and check present, check matches the name, registration time
    ''' present, then the one-year rule. Every failing step stores ISREG "0", puts the reason in
    ''' info and returns False. Only passing all of them stores "1".
    ''' </summary>
    Public Function isReg_Deep(ByRef info As String) As Boolean
        Try
            Dim des = New Simple3Des(m_DesKey)
            Dim ck = GetSetting(m_AppName, "Reg", "UserNameCk", "")
            Dim user = GetSetting(m_AppName, "Reg", "UserName", "")
            If user = "" Or ck = "" Then
                info = "未输入注册信息"
                SaveSetting(m_AppName, "Reg", "ISREG", "0")
                Return False
            End If

            ' Matches only when encrypting the stored user name again reproduces exactly the check
            ' string that DoReg saved.
            If ck <> des.EncryptData(user) Then
                info = "注册码错误"
                SaveSetting(m_AppName, "Reg", "ISREG", "0")
                Return False
            End If

            Dim sntime = GetSetting(m_AppName, "Reg", "SNTIME", "")
            If sntime = "" Then
                info = "注册时间丢失"
                SaveSetting(m_AppName, "Reg", "ISREG", "0")
                Return False
            End If

            ' SNTIME holds the date text taken from the serial. If it cannot be decrypted or
            ' parsed, an exception goes to the catch, which also clears ISREG.
            Dim sntime_dt = des.DecryptData(sntime)
            Dim krdiff As TimeSpan
            krdiff = DateTime.Now - Convert.ToDateTime(sntime_dt)
            ' Example: a serial dated 2011-08-09 and checked on 2012-09-01 is more than 365 days
            ' old, so the stored maximum free version is consulted. Within the first year
            ' DoSnMaxVer just writes 140 again.
            If krdiff.TotalDays > 365 Then
                ' 已注册是一年以上,已到期，只能升级一次
                Dim snmaxVer = GetSetting(m_AppName, "Reg", "SNMAXVER", "")
                If snmaxVer = "" Then
                    info = "免费更新版本号丢失"
                    SaveSetting(m_AppName, "Reg", "ISREG", "0")
                    Return False
                End If
                Dim snmax = Convert.ToDouble(snmaxVer)

                ' DoSnMaxVer only ever stores 140, so this passes unless the stored text is a
                ' number above 140. Text that is not a number throws and fails through the catch.
                If snmax > 140 Then
                    info = "不支持当前更版本,已过免费更新期"
                    SaveSetting(m_AppName, "Reg", "ISREG", "0")
                    Return False
                End If
            Else
                DoSnMaxVer()
            End If

            SaveSetting(m_AppName, "Reg", "ISREG", "1")
            Return True
        Catch ex As Exception
            info = "注册信息错误"
            ' The inner Try keeps a failed write of the flag from escaping the handler.
            Try
                SaveSetting(m_AppName, "Reg", "ISREG", "0")
            Catch
            End Try
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Steps in order: decode the serial locally, require the entered name to equal the name inside
    ''' it, bind the processor id with the service, and only on a RegOK reply write the flag, name,
    ''' check value, time and serial. An earlier failure returns False with info set and leaves
    ''' those entries untouched.
    ''' </summary>
    Public Function DoReg(ByVal userName As String, ByVal sn As String, ByRef info As String) As Boolean
        Dim usernameck = ""
        Dim snTime = ""
        If DoSplitSN(sn, usernameck, snTime) = False Then
            info = "注册码无效"
            Return False
        End If
        If userName <> usernameck Then
            info = "注册码不正确"
            Return False
        End If
        Dim clientpc As New ClientPC()
        Dim clientcpuID = clientpc.GetCpuID()
        SaveSetting(m_AppName, "Reg", "CPU", clientcpuID)

        PR(clientcpuID)

        '调用服务器接口
        Try
            Dim serv = New ServiceReference1.Service1SoapClient("Service1Soap")
            Dim ret = serv.SoftReg(m_WebSerPwd, m_AppName, userName, sn, clientcpuID)
            If ret Is Nothing Then
                info = "无法连接服务器，请检查网络或联系我们！" & vbCrLf & Err.Description
                Return False
            End If
            '处理成功
            If ret.IndexOf("RegOK") > 0 Then
                info = "注册绑定成功！"
            Else
                ' Any other reply text from the service is shown to the user as the reason.
                info = ret
                Return False
            End If
        Catch ex As Exception
            info = "执行过程出现异常：" & ex.Message & " " & clientcpuID & vbCrLf & userName & vbCrLf & sn
            Return False
        End Try


        '服务器通过后，继续进行注册
        Dim des = New Simple3Des(m_DesKey)
        SaveSetting(m_AppName, "Reg", "ISREG", "1")
        SaveSetting(m_AppName, "Reg", "UserName", userName)
        ' usernameck equals userName here, so this is the value isReg_Deep later reproduces from
        ' UserName.
        SaveSetting(m_AppName, "Reg", "UserNameCK", des.EncryptData(usernameck))
        '保存加密后的注册时间
        SaveSetting(m_AppName, "Reg", "SNTIME", des.EncryptData(snTime))

        SaveSetting(m_AppName, "Reg", "SN", sn)
        SaveSetting(m_AppName, "Reg", "CPU", GetMyCpuID())


        '更新最大版本号 140
        DoSnMaxVer()

        Return True
    End Function

    ''' <summary>
    ''' Decodes the stored serial and requires its name to match the stored user name, then asks the
    ''' service to release the binding. Only a RegOK reply clears the flag, name, check, time and
    ''' serial; the CPU and INSTALLTIME entries stay.
    ''' </summary>
    Public Function UnReg(ByRef info As String) As Boolean

        Dim userName = GetSetting(m_AppName, "Reg", "UserName", "")
        Dim sn = GetSetting(m_AppName, "Reg", "SN", "")
        Dim snUserName = ""
        Dim snTime = ""

        If DoSplitSN(sn, snUserName, snTime) = False Then
            info = "注册码无效"
            Return False
        End If
        If userName <> snUserName Then
            info = "注册码不正确，请确认软件已经注册"
            Return False
        End If


        '调用服务器接口
        Try
            Dim serv = New ServiceReference1.Service1SoapClient("Service1Soap")
            Dim ret = serv.SoftUnReg(m_WebSerPwd, m_AppName, userName, sn)
            If ret Is Nothing Then
                info = "无法连接服务器，请检查网络或联系我们！" & vbCrLf & Err.Description
                Return False
            End If
            '处理成功
            If ret.IndexOf("RegOK") > 0 Then
                info = "已解除绑定！"
            Else
                info = ret
                Return False
            End If
        Catch ex As Exception
            info = "执行过程出现异常：" & ex.Message & " " & userName & vbCrLf & sn
            Return False
        End Try


        SaveSetting(m_AppName, "Reg", "ISREG", "0")
        '注册信息清空
        SaveSetting(m_AppName, "Reg", "UserName", "")
        SaveSetting(m_AppName, "Reg", "UserNameCK", "")

        SaveSetting(m_AppName, "Reg", "SNTIME", "")
        SaveSetting(m_AppName, "Reg", "SN", "")


        Return True
    End Function

    ''' <summary>
    ''' Fills both ByRef values from the store, with empty strings where nothing is saved.
    ''' </summary>
    Public Function GetRegInfo(ByRef userName As String, ByRef sn As String) As Boolean
        On Error Resume Next
        userName = GetSetting(m_AppName, "Reg", "UserName", "")  '用户名
        sn = GetSetting(m_AppName, "Reg", "SN", "")  '序列号
    End Function

    '保存免费更新的最大版本号
    Private Function DoSnMaxVer() As Boolean
        On Error Resume Next
        SaveSetting(m_AppName, "Reg", "SNMAXVER", 140.ToString())
        Return True
    End Function

    '解析SN
    Private Function DoSplitSN(ByVal sn As String, ByRef usernameCK As String, ByRef sntime As String) As Boolean
        Dim ret As Boolean = False
        Try
            Dim des = New Simple3Des(m_DesKey)
            Dim snRawStr = des.DecryptData(sn)
            If snRawStr.Length <= 10 Then
                Return False
            End If
            sntime = snRawStr.Substring(0, 10)
            usernameCK = snRawStr.Substring(10)
            ' 2011-08-09 格式检测
            Dim d = Convert.ToDateTime(sntime)
            ' 格式正确，有效sn
            ret = True
        Catch ex As Exception
            ret = False
        End Try
        Return ret
    End Function

    '利用注册者姓名生成序列号，仅用于开发者的注册机，配置在用户软件中没什么意义
    Public Function DoGen(ByVal userName As String) As String
        On Error Resume Next
        Dim des = New Simple3Des(m_DesKey)
        Dim str = DateTime.Now.ToString("yyyy-MM-dd")
        Return des.EncryptData(str + userName)
    End Function

    '获取注册者的机器码
    Public Function GetMyCpuID() As String
        On Error Resume Next
        Dim mycpuid = GetSetting(m_AppName, "Reg", "CPU", "")
        If mycpuid = "" Then
            Dim clientpc = New ClientPC()
            mycpuid = clientpc.GetCpuID()
            SaveSetting(m_AppName, "Reg", "CPU", mycpuid)
        End If
        Return mycpuid
    End Function

    '获取当前机器的cpu_ID
    Public Function GetCpuID() As String
        On Error Resume Next
        Dim clientpc = New ClientPC()
        Return clientpc.GetCpuID()
    End Function


    '判断试用期
    Public Function isInProbation() As Boolean
        Try
            Dim des = New Simple3Des(m_DesKey)
            Dim reins = GetSetting(m_AppName, "Reg", "INSTALLTIME", "")
            If reins = "" Then
                DoFirstProbation()
                Return True
            End If

            Dim install_dt = des.DecryptData(reins)
            Dim krdiff As TimeSpan
            Dim d = Convert.ToDateTime(install_dt)
            krdiff = DateTime.Now - d
            If krdiff.TotalDays <= m_TrialDays Then
                Return True
            Else
                Return False
            End If
        Catch ex As Exception
            Return False
        End Try
    End Function

    '第一次来，则需要设置试用期
    Private Function DoFirstProbation() As Boolean
        On Error Resume Next
        Dim des = New Simple3Des(m_DesKey)
        Dim tm = des.EncryptData(Date.Now.ToShortDateString())
        SaveSetting(m_AppName, "Reg", "INSTALLTIME", tm)
        Return False
    End Function

End Class
