Imports System.Management
Module SYS_GetHardwareID
    ''' <summary>
    ''' 获取CPU序列号
    ''' </summary>
    Public Function GetCpuID() As String
        Try
            '获取CPU序列号代码 
            Dim cpu As String = Nothing
            ' Only the first Win32_Processor instance is read; with no instances the result stays
            ' Nothing.
            Dim mc As New ManagementClass("Win32_Processor")
            Dim moc As ManagementObjectCollection = mc.GetInstances()
            For Each mo As ManagementObject In moc
                cpu = mo.Properties("ProcessorId").Value.ToString()
                Exit For
            Next
            Return cpu
        Catch
            ' A missing ProcessorId makes ToString throw, which lands here and returns a fixed
            ' text rather than an empty string.
            Return "CPU序列号读取错误！"
        End Try

    End Function

    ''' <summary>
    ''' 获取网卡MAC地址
    ''' </summary>
    Public Function GetMac() As String
        Try
            Dim mos As New System.Management.ManagementObjectSearcher("SELECT * FROM Win32_NetworkAdapterConfiguration")
            Dim moc As System.Management.ManagementObjectCollection = mos.Get()
            For Each mo As ManagementObject In moc
                ' IPEnabled is a Boolean, so its text is "True". The first such adapter's MAC is
                ' returned, and an empty string means none matched or the query failed.
                If mo("IPEnabled").ToString = "True" Then
                    Return mo("MacAddress").ToString
                End If
            Next
            Return ""
        Catch
            Return ""
        End Try
    End Function
    '用管理类中的Win32_LogicalDisk类的VolumeSerialNumber属性来确定硬盘的ID号

    ''' <summary>
    ''' VOLUME ID
    ''' 获取硬盘卷标号
    ''' </summary>
    Public Function GetDiskVolumeSerialNumber() As String
        Try
            Dim mc As New ManagementClass("Win32_NetworkAdapterConfiguration")
            ' Reads the volume serial of drive C: only, not of the drive the program runs from.
            Dim disk As New ManagementObject("win32_logicaldisk.deviceid=""c:""")
            disk.Get()
            Return disk.GetPropertyValue("VolumeSerialNumber").ToString()
        Catch ex As Exception
            ' Unlike the other readers, a failure here shows a message box before returning an
            ' empty string.
            MsgBox("错误")
            Return ""
        End Try
    End Function
    ''' <summary>
    ''' 获取硬盘序列号ID
    ''' </summary>
    Public Function GetDiskID() As String
        Try
            Dim disk As ManagementObjectSearcher = New ManagementObjectSearcher("SELECT * FROM Win32_PhysicalMedia")
            Dim strHD As String = ""
            For Each wmi_HD As ManagementObject In disk.Get()
                strHD = wmi_HD.Properties("SerialNumber").Value.ToString()
                ' All spaces are removed, including inner ones, so " AB 12" becomes "AB12".
                strHD = strHD.Replace(" ", "")
                Exit For
                ' only get the first one
            Next
            Return strHD
        Catch
            ' Also returned when the first media row has no SerialNumber value, since ToString on
            ' Nothing throws.
            Return "unknow"
        End Try
    End Function

    Public Function GetMotherBoardSerialNumber() As String
        Dim serial As String = ""
        Try
            Dim mb As New ManagementClass("WIN32_BaseBoard")
            Dim moc As ManagementObjectCollection = mb.GetInstances()
            For Each mo As ManagementObject In moc
                ' Only the first baseboard is read; with no instances the result is an empty
                ' string.
                serial = mo("SerialNumber").ToString()
                Exit For
            Next
            Return serial
        Catch ex As Exception
            Return "读取主板序列号错误"
        End Try
    End Function
End Module
