' Reads the current user's permissions for the selected report type from View_Limits and uses them
' to turn the page's buttons on and off. Limits_Load fills the Limits_* flags first, because
' Button_IsEnable1 and Button_IsEnable2 combine those flags with a browse/edit mode flag for the
' main and sub levels. SH_Button_IsEnable sets the review buttons from the review grid's row count
' and the mode flag. ButtonEdit_Limits and ButtonEdit_Limits1 then narrow edit and delete by a
' record's status tag and whether a label shows LoginName. Both write the same IsEnabled
' properties as the mode methods, so whichever runs last decides.
Imports MapInfo
Imports TORLANIX.SVC
Imports TORLANIX.Class_DataOpt
Imports C1.WPF
Imports C1.WPF.Excel
Imports C1.WPF.FlexGrid
Imports System.Windows.Automation
Imports C1.WPF.FlexChart
Imports TorlaLia.SyncNavigator.ThirdPartyLib
Imports System.Data.SqlClient
Imports System.Windows.Controls.DataVisualization.Charting
Imports System.Windows.Controls
Imports System.Windows.Automation.Peers
Imports System.Windows
Imports TXTextControl
Imports System.Printing

Partial Public Class Page_FLSJSH_XJ
    Inherits System.Windows.Controls.Page

    ''' <summary>
    ''' Sets every Limits_* flag by running one query per action against View_Limits; a flag is True
    ''' when at least one row comes back. Only the two report types in the Select have cases. Any
    ''' other ReportTypeName, including Nothing after the page unloads, leaves all flags at their
    ''' previous values.
    ''' </summary>
    Private Sub Limits_Load()
        Try
            ' pz and dt1 are created but never read by the code below.
            Dim pz As New Class_DataOpt(Me.ConntionString_SQL)
            Dim ds As New DataSet
            Dim dt As DataTable = Nothing
            Dim dt1 As DataTable = Nothing
            Dim str As String = ""
            Dim strMsg As String = ""
            Dim lngReturn As Integer = 0
            ' Single quotes are doubled because both values are concatenated straight into the SQL
            ' text. For example, an ID of a'b becomes a''b inside the quoted literal.
            Dim userIdSql As String = Replace(MainModule.UserID, "'", "''")
            Dim licenseSql As String = Replace(MainModule.LicenseNumber, "'", "''")
            ' ReportTypeName is copied from ReportType here. The Unloaded handler clears both, so
            ' this value has to be set again before each load.
            ReportTypeName = ReportType
            Select Case ReportTypeName
                Case "新、改、扩建项目"
                    ' The pattern has % on both sides, so any actionName that contains the path
                    ' 设计评价\新改扩建项目\添加 anywhere counts. global_sql is appended after the licence
                    ' condition, so it must begin with its own AND or similar clause text.
                    ds = the_svc.EXE_SQL_CAL("", "SELECT DISTINCT actionName, UserName, UserID FROM View_Limits where userID='" & userIdSql & "' and actionName like '%设计评价\新改扩建项目\添加%' and LicenseNumber='" & licenseSql & "'" & global_sql, strMsg, lngReturn, sp, False, sp, Nothing, MainModule.Province, SYS_DBConnection.DetectionUnit, MainModule.LicenseNumber, sp1, True)
                    dt = ds.Tables(0)
                    ' Only the row count matters; the selected columns are never read. Zero rows
                    ' means the right is denied.
                    If dt.Rows.Count > 0 Then
                        Me.Limits_Addnew = True
                    Else
                        Me.Limits_Addnew = False
                    End If
                    ' The DataSet and table are dropped before the next query, so each flag is
                    ' decided from its own result only.
                    ds = Nothing
                    dt = Nothing
                    '可修改权限
                    ds = the_svc.EXE_SQL_CAL("", "SELECT DISTINCT actionName, UserName, UserID FROM View_Limits where userID='" & userIdSql & "' and actionName like '%设计评价\新改扩建项目\修改%' and LicenseNumber='" & licenseSql & "'" & global_sql, strMsg, lngReturn, sp, False, sp, Nothing, MainModule.Province, SYS_DBConnection.DetectionUnit, MainModule.LicenseNumber, sp1, True)
                    dt = ds.Tables(0)
                    If dt.Rows.Count > 0 Then
                        Me.Limits_Edit = True
                    Else
                        Me.Limits_Edit = False
                    End If
                    ds = Nothing
                    dt = Nothing
                    '可删除权限
                    ds = the_svc.EXE_SQL_CAL("", "SELECT DISTINCT actionName, UserName, UserID FROM View_Limits where userID='" & userIdSql & "' and actionName like '%设计评价\新改扩建项目\删除%' and LicenseNumber='" & licenseSql & "'" & global_sql, strMsg, lngReturn, sp, False, sp, Nothing, MainModule.Province, SYS_DBConnection.DetectionUnit, MainModule.LicenseNumber, sp1, True)
                    dt = ds.Tables(0)
                    If dt.Rows.Count > 0 Then
                        Me.Limits_Delete = True
                    Else
                        Me.Limits_Delete = False
                    End If
                    ds = Nothing
                    dt = Nothing
                    '可查询权限
                    ds = the_svc.EXE_SQL_CAL("", "SELECT DISTINCT actionName, UserName, UserID FROM View_Limits where userID='" & userIdSql & "' and actionName like '%设计评价\新改扩建项目\查询%' and LicenseNumber='" & licenseSql & "'" & global_sql, strMsg, lngReturn, sp, False, sp, Nothing, MainModule.Province, SYS_DBConnection.DetectionUnit, MainModule.LicenseNumber, sp1, True)
                    dt = ds.Tables(0)
                    If dt.Rows.Count > 0 Then
                        Me.Limits_View = True
                    Else
                        Me.Limits_View = False
                    End If
                    ds = Nothing
                    dt = Nothing
                    '可打印权限
                    ds = the_svc.EXE_SQL_CAL("", "SELECT DISTINCT actionName, UserName, UserID FROM View_Limits where userID='" & userIdSql & "' and actionName like '%设计评价\新改扩建项目\打印%' and LicenseNumber='" & licenseSql & "'" & global_sql, strMsg, lngReturn, sp, False, sp, Nothing, MainModule.Province, SYS_DBConnection.DetectionUnit, MainModule.LicenseNumber, sp1, True)
                    dt = ds.Tables(0)
                    If dt.Rows.Count > 0 Then
                        Me.Limits_Print = True
                    Else
                        Me.Limits_Print = False
                    End If
                    ds = Nothing
                    dt = Nothing
                    '可统计权限
                    ds = the_svc.EXE_SQL_CAL("", "SELECT DISTINCT actionName, UserName, UserID FROM View_Limits where userID='" & userIdSql & "' and actionName like '%设计评价\新改扩建项目\统计%' and LicenseNumber='" & licenseSql & "'" & global_sql, strMsg, lngReturn, sp, False, sp, Nothing, MainModule.Province, SYS_DBConnection.DetectionUnit, MainModule.LicenseNumber, sp1, True)
                    dt = ds.Tables(0)
                    If dt.Rows.Count > 0 Then
                        Me.Limits_Statistics = True
                    Else
                        Me.Limits_Statistics = False
                    End If
                    ds = Nothing
                    dt = Nothing
                    '可审核权限
                    ds = the_svc.EXE_SQL_CAL("", "SELECT DISTINCT actionName, UserName, UserID FROM View_Limits where userID='" & userIdSql & "' and actionName like '%设计评价\新改扩建项目\审核%' and LicenseNumber='" & licenseSql & "'" & global_sql, strMsg, lngReturn, sp, False, sp, Nothing, MainModule.Province, SYS_DBConnection.DetectionUnit, MainModule.LicenseNumber, sp1, True)
                    dt = ds.Tables(0)
                    If dt.Rows.Count > 0 Then
                        Me.Limits_sh = True
                    Else
                        Me.Limits_sh = False
                    End If
                    ds = Nothing
                    dt = Nothing
                    '可批准权限
                    ds = the_svc.EXE_SQL_CAL("", "SELECT DISTINCT actionName, UserName, UserID FROM View_Limits where userID='" & userIdSql & "' and actionName like '%设计评价\新改扩建项目\批准%' and LicenseNumber='" & licenseSql & "'" & global_sql, strMsg, lngReturn, sp, False, sp, Nothing, MainModule.Province, SYS_DBConnection.DetectionUnit, MainModule.LicenseNumber, sp1, True)
                    dt = ds.Tables(0)
                    If dt.Rows.Count > 0 Then
                        Me.Limits_Pz = True
                    Else
                        Me.Limits_Pz = False
                    End If
                    ds = Nothing
                    dt = Nothing
                    '可签字权限
                    ds = the_svc.EXE_SQL_CAL("", "SELECT DISTINCT actionName, UserName, UserID FROM View_Limits where userID='" & userIdSql & "' and actionName like '%设计评价\新改扩建项目\签字%' and LicenseNumber='" & licenseSql & "'" & global_sql, strMsg, lngReturn, sp, False, sp, Nothing, MainModule.Province, SYS_DBConnection.DetectionUnit, MainModule.LicenseNumber, sp1, True)
                    dt = ds.Tables(0)
                    If dt.Rows.Count > 0 Then
                        Me.Limits_QZ = True
                    Else
                        Me.Limits_QZ = False
                    End If
                    ds = Nothing
                    dt = Nothing
                    ' The report collection right (Limits_LQ) is the last of the ten queries. It
                    ' has no reset afterwards because the success check follows directly.
                    ds = the_svc.EXE_SQL_CAL("", "SELECT DISTINCT actionName, UserName, UserID FROM View_Limits where userID='" & userIdSql & "' and actionName like '%设计评价\新改扩建项目\报告领取%' and LicenseNumber='" & licenseSql & "'" & global_sql, strMsg, lngReturn, sp, False, sp, Nothing, MainModule.Province, SYS_DBConnection.DetectionUnit, MainModule.LicenseNumber, sp1, True)
                    dt = ds.Tables(0)
                    If dt.Rows.Count > 0 Then
                        Me.Limits_LQ = True
                    Else
                        Me.Limits_LQ = False
                    End If

                    ' The success message is tested once, after all ten queries, not after each
                    ' one. An earlier query that failed is therefore not reported here unless its
                    ' effect shows in this final test.
                    If strMsg = "执行成功！" Then


                    Else
                        MsgBox("权限加载没有成功，可能存在安全风险，请重新启动该功能模块！", MsgBoxStyle.Information + MsgBoxStyle.OkOnly, SoftWare_Name)
                    End If

                ' Same ten queries in the same order as the case above, but with the 专项防雷工程 path
                ' segment. Each flag maps to the same action word as before.
                Case "专项防雷工程"
                    ds = the_svc.EXE_SQL_CAL("", "SELECT DISTINCT actionName, UserName, UserID FROM View_Limits where userID='" & userIdSql & "' and actionName like '%设计评价\专项防雷工程\添加%' and LicenseNumber='" & licenseSql & "'" & global_sql, strMsg, lngReturn, sp, False, sp, Nothing, MainModule.Province, SYS_DBConnection.DetectionUnit, MainModule.LicenseNumber, sp1, True)
                    dt = ds.Tables(0)
                    If dt.Rows.Count > 0 Then
                        Me.Limits_Addnew = True
                    Else
                        Me.Limits_Addnew = False
                    End If
                    ds = Nothing
                    dt = Nothing
                    '可修改权限
                    ds = the_svc.EXE_SQL_CAL("", "SELECT DISTINCT actionName, UserName, UserID FROM View_Limits where userID='" & userIdSql & "' and actionName like '%设计评价\专项防雷工程\修改%' and LicenseNumber='" & licenseSql & "'" & global_sql, strMsg, lngReturn, sp, False, sp, Nothing, MainModule.Province, SYS_DBConnection.DetectionUnit, MainModule.LicenseNumber, sp1, True)
                    dt = ds.Tables(0)
                    If dt.Rows.Count > 0 Then
                        Me.Limits_Edit = True
                    Else
                        Me.Limits_Edit = False
                    End If
                    ds = Nothing
                    dt = Nothing
                    '可删除权限
                    ds = the_svc.EXE_SQL_CAL("", "SELECT DISTINCT actionName, UserName, UserID FROM View_Limits where userID='" & userIdSql & "' and actionName like '%设计评价\专项防雷工程\删除%' and LicenseNumber='" & licenseSql & "'" & global_sql, strMsg, lngReturn, sp, False, sp, Nothing, MainModule.Province, SYS_DBConnection.DetectionUnit, MainModule.LicenseNumber, sp1, True)
                    dt = ds.Tables(0)
                    If dt.Rows.Count > 0 Then
                        Me.Limits_Delete = True
                    Else
                        Me.Limits_Delete = False
                    End If
                    ds = Nothing
                    dt = Nothing
                    '可查询权限
                    ds = the_svc.EXE_SQL_CAL("", "SELECT DISTINCT actionName, UserName, UserID FROM View_Limits where userID='" & userIdSql & "' and actionName like '%设计评价\专项防雷工程\查询%' and LicenseNumber='" & licenseSql & "'" & global_sql, strMsg, lngReturn, sp, False, sp, Nothing, MainModule.Province, SYS_DBConnection.DetectionUnit, MainModule.LicenseNumber, sp1, True)
                    dt = ds.Tables(0)
                    If dt.Rows.Count > 0 Then
                        Me.Limits_View = True
                    Else
                        Me.Limits_View = False
                    End If
                    ds = Nothing
                    dt = Nothing
                    '可打印权限
                    ds = the_svc.EXE_SQL_CAL("", "SELECT DISTINCT actionName, UserName, UserID FROM View_Limits where userID='" & userIdSql & "' and actionName like '%设计评价\专项防雷工程\打印%' and LicenseNumber='" & licenseSql & "'" & global_sql, strMsg, lngReturn, sp, False, sp, Nothing, MainModule.Province, SYS_DBConnection.DetectionUnit, MainModule.LicenseNumber, sp1, True)
                    dt = ds.Tables(0)
                    If dt.Rows.Count > 0 Then
                        Me.Limits_Print = True
                    Else
                        Me.Limits_Print = False
                    End If
                    ds = Nothing
                    dt = Nothing
                    '可统计权限
                    ds = the_svc.EXE_SQL_CAL("", "SELECT DISTINCT actionName, UserName, UserID FROM View_Limits where userID='" & userIdSql & "' and actionName like '%设计评价\专项防雷工程\统计%' and LicenseNumber='" & licenseSql & "'" & global_sql, strMsg, lngReturn, sp, False, sp, Nothing, MainModule.Province, SYS_DBConnection.DetectionUnit, MainModule.LicenseNumber, sp1, True)
                    dt = ds.Tables(0)
                    If dt.Rows.Count > 0 Then
                        Me.Limits_Statistics = True
                    Else
                        Me.Limits_Statistics = False
                    End If
                    ds = Nothing
                    dt = Nothing
                    '可审核权限
                    ds = the_svc.EXE_SQL_CAL("", "SELECT DISTINCT actionName, UserName, UserID FROM View_Limits where userID='" & userIdSql & "' and actionName like '%设计评价\专项防雷工程\审核%' and LicenseNumber='" & licenseSql & "'" & global_sql, strMsg, lngReturn, sp, False, sp, Nothing, MainModule.Province, SYS_DBConnection.DetectionUnit, MainModule.LicenseNumber, sp1, True)
                    dt = ds.Tables(0)
                    If dt.Rows.Count > 0 Then
                        Me.Limits_sh = True
                    Else
                        Me.Limits_sh = False
                    End If
                    ds = Nothing
                    dt = Nothing
                    '可批准权限
                    ds = the_svc.EXE_SQL_CAL("", "SELECT DISTINCT actionName, UserName, UserID FROM View_Limits where userID='" & userIdSql & "' and actionName like '%设计评价\专项防雷工程\批准%' and LicenseNumber='" & licenseSql & "'" & global_sql, strMsg, lngReturn, sp, False, sp, Nothing, MainModule.Province, SYS_DBConnection.DetectionUnit, MainModule.LicenseNumber, sp1, True)
                    dt = ds.Tables(0)
                    If dt.Rows.Count > 0 Then
                        Me.Limits_Pz = True
                    Else
                        Me.Limits_Pz = False
                    End If
                    ds = Nothing
                    dt = Nothing
                    '可签字权限
                    ds = the_svc.EXE_SQL_CAL("", "SELECT DISTINCT actionName, UserName, UserID FROM View_Limits where userID='" & userIdSql & "' and actionName like '%设计评价\专项防雷工程\签字%' and LicenseNumber='" & licenseSql & "'" & global_sql, strMsg, lngReturn, sp, False, sp, Nothing, MainModule.Province, SYS_DBConnection.DetectionUnit, MainModule.LicenseNumber, sp1, True)
                    dt = ds.Tables(0)
                    If dt.Rows.Count > 0 Then
                        Me.Limits_QZ = True
                    Else
                        Me.Limits_QZ = False
                    End If
                    ds = Nothing
                    dt = Nothing
                    ds = the_svc.EXE_SQL_CAL("", "SELECT DISTINCT actionName, UserName, UserID FROM View_Limits where userID='" & userIdSql & "' and actionName like '%设计评价\专项防雷工程\报告领取%' and LicenseNumber='" & licenseSql & "'" & global_sql, strMsg, lngReturn, sp, False, sp, Nothing, MainModule.Province, SYS_DBConnection.DetectionUnit, MainModule.LicenseNumber, sp1, True)
                    dt = ds.Tables(0)
                    If dt.Rows.Count > 0 Then
                        Me.Limits_LQ = True
                    Else
                        Me.Limits_LQ = False
                    End If
                    ' As in the first case, success is judged once, after the Limits_LQ query. On
                    ' failure only a message is shown, and the flags already set are kept.
                    If strMsg = "执行成功！" Then


                    Else
                        MsgBox("权限加载没有成功，可能存在安全风险，请重新启动该功能模块！", MsgBoxStyle.Information + MsgBoxStyle.OkOnly, SoftWare_Name)
                    End If
            End Select


        Catch ex As Exception
            ' The cursor is reset because the caller may have set a wait cursor. Flags assigned
            ' before the exception keep their new values, and the rest keep their old ones.
            Me.Cursor = System.Windows.Input.Cursors.Arrow
            MsgBox("权限加载时出现错误！" & vbCr & "错误原因：" & ex.Message, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, SoftWare_Name)
        End Try

    End Sub

    ''' <summary>
    ''' Sets the sub-record and review buttons from TextBox_Sub_CurrentStatusTag. Only three
    ''' outcomes exist: the first two enable SubDel, SubEdit and SH_Edit, and the last disables
    ''' every button it touches.
    ''' </summary>
    Private Sub ButtonEdit_Limits1()
        Try
            ' An empty or blank tag skips the status check entirely, so anyone gets delete and
            ' edit.
            If Len(Trim(TextBox_Sub_CurrentStatusTag.Text)) = 0 Then
                '删除、编辑、退签可用，其他不可用
                Button_SubDel.IsEnabled = True
                Button_SubEdit.IsEnabled = True
                Button_TQAddNew.IsEnabled = False
                Button_SH_AddNew.IsEnabled = False
                Button_SH_Edit.IsEnabled = True
                Button_SHSave.IsEnabled = False
                Button_SH_Cancel.IsEnabled = False
                Button_Inspection.IsEnabled = False
                Button_SHDelete.IsEnabled = False
                Button_ViewComments.IsEnabled = False
            ElseIf ((CInt(TextBox_Sub_CurrentStatusTag.Text) = 1 And Label112.Content = LoginName) Or (CInt(TextBox_Sub_CurrentStatusTag.Text) Mod 2 = 0 And Label112.Content = LoginName)) Then
                '编制人、剩余为奇数时的校核人、偶数时的审核人、已通过过的校核人，可以编辑、删除、签字
                Button_SubDel.IsEnabled = True
                ' Reached when the tag is 1 or any even number and Label112 shows LoginName. VB's
                ' And/Or do not short-circuit, so both CInt calls run, and a non-numeric tag
                ' throws into the Catch. Example: tag 4 with a matching label lands here; tag 3
                ' falls through to Else.
                Button_SubEdit.IsEnabled = True
                Button_TQAddNew.IsEnabled = False
                Button_SH_AddNew.IsEnabled = False
                Button_SH_Edit.IsEnabled = True
                Button_SHSave.IsEnabled = False
                Button_SH_Cancel.IsEnabled = False
                Button_Inspection.IsEnabled = False
                Button_SHDelete.IsEnabled = False
                Button_ViewComments.IsEnabled = False

            Else
                '其他任何人只可打印
                Button_SubDel.IsEnabled = False
                ' Covers odd tags other than 1, and any tag when Label112 does not match
                ' LoginName. Every button touched by this method is disabled.
                Button_SubEdit.IsEnabled = False
                Button_TQAddNew.IsEnabled = False
                Button_SH_AddNew.IsEnabled = False
                Button_SH_Edit.IsEnabled = False
                Button_SHSave.IsEnabled = False
                Button_SH_Cancel.IsEnabled = False
                Button_Inspection.IsEnabled = False
                Button_SHDelete.IsEnabled = False
                Button_ViewComments.IsEnabled = False
            End If

        Catch ex As Exception
            Me.Cursor = System.Windows.Input.Cursors.Arrow
            ' A non-numeric status tag ends up here. Buttons already set before the exception keep
            ' those states.
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, SoftWare_Name)
        End Try
    End Sub


    ''' <summary>
    ''' Main-level counterpart of ButtonEdit_Limits1, using TextBox_CurrentStatusTag and Label26. It
    ''' only switches Button_Dele and Button_Edit.
    ''' </summary>
    Private Sub ButtonEdit_Limits()
        Try

            ' Same rule as the sub level: a blank tag enables both buttons. Tag 1, or an even tag,
            ' with Label26 equal to LoginName also enables them. Example: tag 2 with a matching
            ' name enables both, while tag 5 disables both.
            If Len(Trim(TextBox_CurrentStatusTag.Text)) = 0 Then
                '删除、编辑可用
                Button_Dele.IsEnabled = True
                Button_Edit.IsEnabled = True
            ElseIf (CInt(TextBox_CurrentStatusTag.Text) = 1 And Label26.Content = LoginName) Or (CInt(TextBox_CurrentStatusTag.Text) Mod 2 = 0 And Label26.Content = LoginName) Then
                '编制人、剩余为奇数时的校核人、偶数时的审核人、已通过过的校核人，删除、编辑可用
                Button_Dele.IsEnabled = True
                Button_Edit.IsEnabled = True
            Else
                Button_Dele.IsEnabled = False
                Button_Edit.IsEnabled = False
            End If
        Catch ex As Exception
            ' Unlike ButtonEdit_Limits1, this handler shows no error detail and does not reset the
            ' cursor.
            MsgBox("错误 ", MsgBoxStyle.OkOnly)
        End Try

    End Sub

    ''' <summary>
    ''' Clearing both values means a later Limits_Load matches no Case until ReportType is assigned
    ''' again.
    ''' </summary>
    Private Sub Page_FLSJSH_XJ_Unload(sender As Object, e As RoutedEventArgs) Handles Me.Unloaded
        ReportType = Nothing
        ReportTypeName = Nothing

    End Sub

    ''' <summary>
    ''' Other_isenable True means browsing and False means editing. Save and Cancel take the
    ''' opposite value. The parameter is ByRef, but it is only read.
    ''' </summary>
    Private Sub Button_IsEnable1(ByRef Other_isenable As Boolean)
        '一级的附加材料、编辑、删除根据各自的进度显示，其他的按钮编辑时均可用
        Button_AddNew.IsEnabled = Other_isenable And Limits_Addnew
        Button_Edit.IsEnabled = Other_isenable And Limits_Edit
        ' Button_Dele and Button_Edit are set here without the status check, so ButtonEdit_Limits
        ' has to run afterwards to narrow them.
        Button_Save.IsEnabled = Not (Other_isenable)
        Button_Cancel.IsEnabled = Not (Other_isenable)
        Button_Dele.IsEnabled = Other_isenable
        Button_Exit.IsEnabled = Other_isenable
        ' Button1 stays usable during editing when the user has either the add or the edit right.
        ' Example: editing with Limits_Addnew False and Limits_Edit True still leaves it enabled.
        Button1.IsEnabled = Other_isenable Or Limits_Addnew Or Limits_Edit
        Button_PrintHZ.IsEnabled = Other_isenable
        ' Comments, upload and additional material all need the add right, not the edit right.
        ' Example: browsing with only Limits_Edit True leaves these three disabled.
        Button_Comments.IsEnabled = Other_isenable And Limits_Addnew
        Button_UpData.IsEnabled = Other_isenable And Limits_Addnew
        Button_AdditionalMaterial.IsEnabled = Other_isenable And Limits_Addnew
        Button5.IsEnabled = Other_isenable
        Button_GeneralComments.IsEnabled = Other_isenable

        Button_First.IsEnabled = Other_isenable
        Button_Previous.IsEnabled = Other_isenable
        Button_Next.IsEnabled = Other_isenable
        Button_Last.IsEnabled = Other_isenable
        '编辑时，不能使用智能、模糊查询功能
        Button_EvaluationData.IsEnabled = Not (Other_isenable)
        ' The lookup buttons work only while editing, the reverse of the navigation buttons above.
        Button_UseCategory.IsEnabled = Not (Other_isenable)
        ' The position box is forced read-only in both modes, so it is only a display.
        TextBox_dq.IsReadOnly = True
        ' Position "1" disables First and Previous even while browsing. Any other text, including
        ' blank, leaves them as set above.
        If TextBox_dq.Text = "1" Then
            Button_First.IsEnabled = False
            Button_Previous.IsEnabled = False
        End If

    End Sub


    ''' <summary>
    ''' Sub-level version of Button_IsEnable1, with the same polarity: True is browse and False is
    ''' edit. ButtonEdit_Limits1 should run afterwards to narrow SubDel and SubEdit by status.
    ''' </summary>
    Private Sub Button_IsEnable2(ByRef Other_isenable As Boolean)
        '二级的编辑、删除始终可用，编辑时，所有的二级按钮均不可用

        Button_SubAddNew.IsEnabled = Other_isenable And Limits_Addnew
        ' Add and edit need both browse mode and the matching Limits_* flag; the other buttons
        ' follow the mode alone.
        Button_SubEdit.IsEnabled = Other_isenable And Limits_Edit
        Button_SubSave.IsEnabled = Not (Other_isenable)
        Button_SubCancel.IsEnabled = Not (Other_isenable)
        Button_SubDel.IsEnabled = Other_isenable
        Button_SubExit.IsEnabled = Other_isenable

        Button_SubFirst.IsEnabled = Other_isenable
        Button_SubPrevious.IsEnabled = Other_isenable
        Button_SubNext.IsEnabled = Other_isenable
        Button_SubLast.IsEnabled = Other_isenable
        ' As at the main level, the sub position box is always read-only, and "1" turns off
        ' SubFirst and SubPrevious.
        TextBox_dq1.IsReadOnly = True
        If TextBox_dq1.Text = "1" Then
            Button_SubFirst.IsEnabled = False
            Button_SubPrevious.IsEnabled = False
        End If

    End Sub

    ''' <summary>
    ''' Here the polarity is reversed: True means editing, so Save, Cancel, Inspection, Delete and
    ''' ViewComments enable and Edit disables. The add buttons ignore the flag and depend only on
    ''' the grid's row count.
    ''' </summary>
    Private Sub SH_Button_IsEnable(ByRef Other_isenable As Boolean)
        '限定添加只能在记录为0时添加
        If SJSH_tblContentDataGrid.Items.Count = 0 Then
            ' With an empty grid, only Button_TQAddNew is shown and enabled. With one or more
            ' rows, Button_SH_AddNew replaces it. This holds in either mode.
            Button_SH_AddNew.Visibility = Windows.Visibility.Hidden
            Button_TQAddNew.Visibility = Windows.Visibility.Visible
            Button_TQAddNew.IsEnabled = True
            Button_SH_AddNew.IsEnabled = False
        Else
            Button_SH_AddNew.Visibility = Windows.Visibility.Visible
            Button_TQAddNew.Visibility = Windows.Visibility.Hidden
            Button_TQAddNew.IsEnabled = False
            Button_SH_AddNew.IsEnabled = True
        End If
        '编辑时，所有的审核按钮均不可用
        Button_SH_Edit.IsEnabled = Not (Other_isenable)
        ' These five buttons track the flag directly, and SH_Edit tracks its opposite. Calling
        ' ButtonEdit_Limits1 afterwards overwrites all six.
        Button_SHSave.IsEnabled = Other_isenable
        Button_SH_Cancel.IsEnabled = Other_isenable
        Button_Inspection.IsEnabled = Other_isenable
        Button_SHDelete.IsEnabled = Other_isenable
        Button_ViewComments.IsEnabled = Other_isenable

    End Sub


End Class
