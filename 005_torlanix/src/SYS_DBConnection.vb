Imports System.Data.SqlClient
Module SYS_DBConnection

    ''' <summary>
    ''' Service proxy that DatabaseConnection uses for both the license lookup and the
    ''' connection-string request. The public fields below are filled from its results.
    ''' </summary>
    Private the_svc As New torlanix.SVC.Service1
    Public ConntionString_Access As String = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & AppDomain.CurrentDomain.SetupInformation.ApplicationBase & "database\systemdb.mdb;Jet OLEDB:Database Password=<DB_PASSWORD>"

    Public ConntionString_LocalCacheDB As String = "Data Source=" & System.AppDomain.CurrentDomain.BaseDirectory & "\database\LocalCacheDB.sdf"

    Public DetectionUnit_Name As String
    Public DetectionUnit_OrganizationCode As String
    Public DetectionUnit As String
    Public DetectionUnit_LoginTag As String
    Public DetectionUnit_Code As String
    Public ConntionString_SQL As String
    Public ConntionString_CenterServer As String

    Private Read_The_Net_Type As String

    Public ServerName, Database, User, DBPassword As String
    Public CenterServer_ServerName, CenterServer_Database, CenterServer_User, CenterServer_DBPassword As String

    Dim ZC As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.CurrentUser
    ''' <summary>
    ''' Same registry path as in SYS_IsRegister, so the values IsRegister checks are the ones read
    ''' back here.
    ''' </summary>
    Dim Registry_D As String = "HKEY_CURRENT_USER\Software\LPMS\Preferences\UserData"

    ''' <summary>
    ''' Returns True once the server fields and connection strings are filled. Returns False without
    ''' touching them when the license row's unit is null or differs from the registry UnitName.
    ''' Also returns False, after a message box, when any step throws; this includes finding no
    ''' matching row, because Rows(0) then fails.
    ''' </summary>
    Function DatabaseConnection(ByVal strAuthorizeMode As String) As Boolean
        Dim DaSet As DataSet = Nothing
        Dim DBO As Class_DataOpt = Nothing

        Dim Key_UnitName As String
        Dim Key_LicenseCode As String
        Dim licensecode As String

        Dim tmp_string As String = Nothing
        Dim tmp_number As Integer = Nothing

        ' Registry.GetValue returns the default 0 when the value name is missing, so the lookup
        ' below then searches for the text "0".
        Key_UnitName = Microsoft.Win32.Registry.GetValue(Registry_D, "UnitName", 0)
        Key_LicenseCode = Microsoft.Win32.Registry.GetValue(Registry_D, "LicenseCode", 0)

        Try
            Dim Reznew As Boolean = True
            DaSet = Nothing
            ' Single quotes are doubled so the values stay inside the SQL literals. DetectionUnit
            ' is passed with whatever it held before the Select Case further down sets it.
            DaSet = the_svc.EXE_SQL_CAL("", "SELECT * FROM licenseregister where UnitName= '" & Replace(Key_UnitName, "'", "''") & "' and LicenseCode='" & Replace(Key_LicenseCode, "'", "''") & "'", tmp_string, tmp_number, Reznew, False, Reznew, Nothing, Province, DetectionUnit, LicenseNumber, sp1, True)
            If IsDBNull(DaSet.Tables(0).Rows(0).Item("unit")) Then GoTo exit_here
            ' The row must also carry this exact unit name in its unit column, otherwise the
            ' method returns False and leaves the public fields unchanged.
            If DaSet.Tables(0).Rows(0).Item("unit") <> Key_UnitName Then GoTo exit_here
            DetectionUnit_Name = Key_UnitName
            DetectionUnit_OrganizationCode = Microsoft.Win32.Registry.GetValue(Registry_D, "Organization_code", "")
            ServerName = CType(DaSet.Tables(0).Rows(0).Item("servername"), String)
            Database = CType(DaSet.Tables(0).Rows(0).Item("databasename"), String)
            User = CType(DaSet.Tables(0).Rows(0).Item("DB_user_name"), String)
            ' A null stored password yields a fixed text instead of a decrypted value. A value
            ' DecryptDES cannot decode comes back unchanged and ends up in DBPassword as stored.
            If IsDBNull(DaSet.Tables(0).Rows(0).Item("DB_password")) Then
                DBPassword = "密码无效"
            Else
                DBPassword = DecryptDES(CType(DaSet.Tables(0).Rows(0).Item("DB_password"), String), Pass_Keys)
            End If

            ' When The_Net_Type is absent, Read_The_Net_Type keeps its previous value, which is
            ' Nothing on the first call.
            If IsRegistryExist(Registry_D, "The_Net_Type") Then Read_The_Net_Type = Microsoft.Win32.Registry.GetValue(Registry_D, "The_Net_Type", 0)
            ConntionString_SQL = the_svc.GetConnectionStrings(3, True, Read_The_Net_Type, Province, DetectionUnit, LicenseNumber, sp1, True)
            ' Both connection strings end up identical, so code using either one reaches the same
            ' server.
            ConntionString_CenterServer = ConntionString_SQL

            ' Business mode takes the registered unit name and organization code. Country and Pro
            ' use a fixed placeholder name with code "000000". City uses the placeholder name but
            ' keeps the organization code.
            Select Case strAuthorizeMode
                Case AuthorizeMode_Business
                    DetectionUnit = DetectionUnit_Name
                    DetectionUnit_Code = DetectionUnit_OrganizationCode
                Case AuthorizeMode_Country
                    DetectionUnit = "待选择"
                    DetectionUnit_Code = "000000"
                Case AuthorizeMode_Pro
                    DetectionUnit = "待选择"
                    DetectionUnit_Code = "000000"
                Case AuthorizeMode_City
                    DetectionUnit = "待选择"
                    DetectionUnit_Code = DetectionUnit_OrganizationCode
                ' Any other mode leaves DetectionUnit and DetectionUnit_Code as they were, and the
                ' method still returns True.
                Case Else
            End Select
            Return True
        Catch ex As Exception
            MsgBox("系统配置数据库出现错误（位于SYS_DBConnection模块）：" & ex.Message, MsgBoxStyle.Critical, "提  示")
            Return False
        End Try
        Exit Function
exit_here:
        Return False
        Exit Function
    End Function

End Module
