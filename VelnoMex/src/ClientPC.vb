Imports System
Imports System.Management

'/**//// <summary>         
'/// 取得硬件信息.        
'/// </summary>         
Public Class ClientPC

    '/**//// <summary>         
    '/// 获取cpuID         
    '/// </summary>         
    Public Function GetCpuID() As String
        ' Walks every Win32_Processor instance through WMI and keeps the ProcessorId of the last
        ' one visited; it returns an empty string when there are none. Any exception, including
        ' ToString on a missing ProcessorId value, returns "unknow". The registration code then
        ' stores and sends that as the machine id.
        Try
            Dim strCpu As String = ""
            '/**//// <summary>             
            '/// 用于描述CPU设备的类。派生自 LogicalDevice 并具有这里没列出的其他特性，             
            '/// 包括在其本地或远程系统上的该设备的地址宽度和数据宽度和加载百分比。             
            '/// </summary>             
            Dim mc As New ManagementClass("Win32_Processor")
            Dim moc As ManagementObjectCollection = mc.GetInstances()
            For Each queryObj As ManagementObject In moc
                strCpu = queryObj.Properties("ProcessorId").Value.ToString()

            Next
            moc = Nothing
            mc = Nothing
            Return strCpu
        Catch ex As Exception
            Return "unknow"
        Finally
        End Try
    End Function

    '/**//// <summary>         
    '/// 获取Mac地址            
    '/// </summary>         
    Public Function GetMacAddress() As String
        ' Returns the MacAddress of the first adapter configuration in enumeration order whose
        ' IPEnabled is true. It gives an empty string when none is enabled and "unknow" on any
        ' exception.
        Try
            Dim strMac As String = ""
            '/**//// <summary>             
            '/// 提供这样一些特性，即可用来管理由每一局域网或广域网连接控制的 TCP/IP 网络协议。此类是             
            '/// WMI 类 Win32_NetWorkAdapter 的子类，Win32_NetWorkAdapter 表示用于计算机的网络连接。             
            '/// </summary>             
            Dim mc As New ManagementClass("Win32_NetworkAdapterConfiguration")
            Dim moc As ManagementObjectCollection = mc.GetInstances()
            For Each mo As ManagementObject In moc
                If Convert.ToBoolean(mo("IPEnabled")) Then
                    strMac = mo("MacAddress").ToString()
                    Exit For
                End If
            Next
            moc = Nothing
            mc = Nothing
            Return strMac
        Catch ex As Exception
            Return "unknow"
        Finally
        End Try
    End Function

    '/**//// <summary>         
    '/// 获取硬盘序列号         
    '/// </summary>         
    Public Function GetDiskID() As String
        ' As in GetCpuID, the last instance enumerated wins; the value is the Model property of
        ' that Win32_DiskDrive. It is empty when there are no drives and "unknow" on any
        ' exception.
        Try
            Dim strID As String = ""
            '/**//// <summary>             
            '/// 用于描述磁盘驱动器的一个类。Win32_DiskDrive 是能在磁盘驱动器上测量多个操作的             
            '/// 装置，如读取和写入            
            '/// </summary>             
            Dim mc As New ManagementClass("Win32_DiskDrive")
            Dim moc As ManagementObjectCollection = mc.GetInstances()
            For Each moher As ManagementObject In moc
                strID = moher.Properties("Model").Value.ToString()

            Next
            moc = Nothing
            mc = Nothing
            Return strID
        Catch ex As Exception
            Return "unknow"
        Finally
        End Try
    End Function
End Class
