Imports System.Security.Cryptography
Imports Microsoft.Win32

Module SYS_IsRegister

    Public SoftWare_Name As String
    Public SoftWare_Name_EN As String
    Public HostUnit As String
    Public SoftWare_Version As String
    Public SoftWare_Version1 As String

    Public Declare Function ReturnID Lib "ReadMachineCode.dll" () As UInteger
    Dim ZC As RegistryKey = Registry.CurrentUser
    Private Registry_D As String = "HKEY_CURRENT_USER\Software\LPMS\Preferences\UserData"
    Private Key_Unitname As String = Nothing
    Private Key_Organization_code As String = Nothing
    Private Key_RunDateTime As String = Nothing
    Private Key_RunState As String = Nothing
    Private Key_StopTime As String = Nothing

    Private Key_Province As String = Nothing
    Private Key_City As String = Nothing
    Private Key_Name As String = Nothing
    Private Key_Personal_id As String = Nothing
    Private Key_The_Net_Type As String = Nothing


    Private UnitCode As String = Nothing
    Private MachineCode As String = Nothing

    Public PlatformType As String = Nothing
    ''' <summary>
    ''' Codes stored in the AuthorizeMode column. DatabaseConnection picks the detection unit fields
    ''' by comparing against these.
    ''' </summary>
    Public Const AuthorizeMode_Business As String = "A1"
    Public Const AuthorizeMode_City As String = "B2"
    Public Const AuthorizeMode_Pro As String = "C3"
    Public Const AuthorizeMode_Country As String = "D4"

    Public AuthorizeMode As String = ""
    Public DetectionUnit_GUID As String = ""
    Public AuthorizeMode_Save As String = ""
    Dim DBO As Class_DataOpt = Nothing
    Private DaSet As DataSet = Nothing
    Private txtMsg As String = Nothing
    Dim txtReturnRecord As Integer = Nothing
    Dim the_svc As New torlanix.SVC.Service1
    ''' <summary>
    ''' Returns "True" for a license found and not yet expired, and "Fail" when the query finds
    ''' none. Returns "False" when the registry lacks LicenseCode or UnitName, or when the service
    ''' call throws; the Boolean False in the Catch converts to that same text.
    ''' </summary>
    Function IsRegister(ByRef unitname As String) As String
        Try

            Dim reznew As Boolean = True
            If IsRegistryExist(Registry_D, "LicenseCode") And IsRegistryExist(Registry_D, "UnitName") Then
                '取UserData目录下所键值
                Key_Unitname = CType(Registry.GetValue(Registry_D, "UnitName", 0), String)
                Key_Name = CType(Registry.GetValue(Registry_D, "Name", 0), String)
                Key_Personal_id = CType(Registry.GetValue(Registry_D, "Personal_id", 0), String)
                ' The LicenseNumber stored here is the value DatabaseConnection later passes to
                ' the service.
                LicenseNumber = CType(Registry.GetValue(Registry_D, "LicenseCode", 0), String)
                Window_Login.the_personalid = Key_Personal_id
                DaSet = Nothing
                ' StopTime > getdate() compares against the database server's clock, so expiry
                ' does not depend on the client's date.
                DaSet = the_svc.SQL_UserRegister("", "SELECT * FROM LicenseRegister_Collective where StopTime> getdate()  and LicenseNumber='" & Replace(LicenseNumber, "'", "''") & "'", txtMsg, txtReturnRecord, reznew, False, True, Nothing)
                ' Only the first matching row is used when several rows share the license number.
                If DaSet IsNot Nothing AndAlso DaSet.Tables(0).Rows.Count > 0 Then
                    AuthorizeMode = DaSet.Tables(0).Rows(0).Item("AuthorizeMode").ToString
                    DetectionUnit_GUID = DaSet.Tables(0).Rows(0).Item("ID").ToString
                    ' Starts with " and " so it can be appended to an existing WHERE clause to
                    ' restrict results to this license.
                    global_sql = " and LicenseNumber='" & Replace(LicenseNumber, "'", "''") & "'"
                    Return "True"
                Else
                    Return "Fail"
                End If
            Else
                Return "False"
            End If
        Catch ex As Exception
            MsgBox("服务器不可用（请联系技术人员询问原因），错误原因：" & Chr(13) & ex.Message, MsgBoxStyle.Information, "提示")
            Return False
        End Try
    End Function

    Function IsRegistryExist(ByVal Registry_Directory As String, ByVal Registry_KeyName As String) As Boolean
        ' GetValue's default 0 for a missing value equals "0" under late-bound comparison. So a
        ' missing value, a missing key path (Nothing) and a stored "0" all count as absent. Each
        ' check reads the registry twice.
        If Registry.GetValue(Registry_Directory, Registry_KeyName, 0) = Nothing Or Registry.GetValue(Registry_Directory, Registry_KeyName, 0) = "0" Then
            Return False
        Else
            Return True
        End If
    End Function

End Module
