' Handles permission loading, report template setup and record navigation for the
' report-management page. Limits_Load runs one query per action against View_Limits for the
' current user and turns each non-empty result into a Limits_* flag. LoadReportTemplate finds the
' template row for the current ReportType and binds its ordered test items to the template grid.
' It then hides panels and fields listed in the layout table, relabels the measured-value columns
' and sets the page title. The four button handlers move the selection of
' FLJC_BasicInformationDataGrid, and all database access goes through the_svc.EXE_SQL_CAL, whose
' status text is compared against the success message.
Imports System.Data.SqlClient
Imports C1.C1Excel
Imports System.Windows.Markup
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Ink
Imports System.Windows.Input
Imports C1.WPF.Excel
Imports System.Windows.Controls.Primitives
Imports Microsoft.Reporting.WinForms
Imports C1.C1Zip
Imports TXTextControl.DocumentServer

Partial Public Class Page_FLDQJC_ReportManage
    Inherits System.Windows.Controls.Page

    ''' <summary>
    ''' Read by LoadReportTemplate when it builds the page title after the template search; nothing
    ''' in this file assigns it, so whatever value it holds when that method runs ends up in
    ''' Label_ReportTitle.
    ''' </summary>
    Dim ReportTitleName As String

    ''' <summary>
    ''' Sets each Limits_* flag from whether View_Limits has any row for the current user whose
    ''' actionName contains a given path under 定期检测\报告管理. There is one query per flag, run in a
    ''' fixed order, each with MainModule.global_sql appended to the WHERE clause.
    ''' </summary>
    Private Sub Limits_Load()
        Try
            Dim [myClass] As New Class_DataOpt(ConntionString_SQL)
            Dim myDs As DataSet
            Dim dt As DataTable
            Dim global_strSql$ = "", Sqlstr As String, k As Integer = 0, Message$ = ""
            Dim myTable1 As DataTable = Nothing
            Dim myTable2 As DataTable = Nothing
            myDs = New DataSet

            ' Single quotes in UserID are doubled so the value stays inside the SQL literal, e.g.
            ' O'Neil becomes O''Neil. The LIKE pattern has % on both sides, so any action name
            ' that contains the path matches.
            myDs = the_svc.EXE_SQL_CAL("", "SELECT DISTINCT actionName, UserName, UserID FROM View_Limits where userID='" & Replace(UserID, "'", "''") _
                                                & "' and actionName like '%定期检测\报告管理\添加%'" & MainModule.global_sql, global_strSql, k, sp, False, sp, Nothing,
                                                MainModule.Province, SYS_DBConnection.DetectionUnit, MainModule.LicenseNumber, MainModule.sp1, True)

            ' A row count above zero is the only test; no column values are read, so a single
            ' matching row is enough to grant the action.
            myTable1 = myDs.Tables(0)
            If myTable1.Rows.Count > 0 Then
                Limits_Addnew = True
            Else
                Limits_Addnew = False
            End If
            myDs = Nothing : myTable1 = Nothing

            myDs = the_svc.EXE_SQL_CAL("", "SELECT DISTINCT actionName, UserName, UserID FROM View_Limits where userID='" & Replace(UserID, "'", "''") _
                                                & "' and actionName like '%定期检测\报告管理\修改%'" & MainModule.global_sql, global_strSql, k, sp, False, sp, Nothing,
                                                MainModule.Province, SYS_DBConnection.DetectionUnit, MainModule.LicenseNumber, MainModule.sp1, True)
            myTable1 = myDs.Tables(0)
            If myTable1.Rows.Count > 0 Then
                Limits_Edit = True
            Else
                Limits_Edit = False
            End If
            myDs = Nothing : myTable1 = Nothing

            myDs = the_svc.EXE_SQL_CAL("", "SELECT DISTINCT actionName, UserName, UserID FROM View_Limits where userID='" & Replace(UserID, "'", "''") _
                                                & "' and actionName like '%定期检测\报告管理\删除%'" & MainModule.global_sql, global_strSql, k, sp, False, sp, Nothing,
                                                MainModule.Province, SYS_DBConnection.DetectionUnit, MainModule.LicenseNumber, MainModule.sp1, True)
            myTable1 = myDs.Tables(0)
            If myTable1.Rows.Count > 0 Then
                Limits_Delete = True
            Else
                Limits_Delete = False
            End If
            myDs = Nothing : myTable1 = Nothing

            myDs = the_svc.EXE_SQL_CAL("", "SELECT DISTINCT actionName, UserName, UserID FROM View_Limits where userID='" & Replace(UserID, "'", "''") _
                                                & "' and actionName like '%定期检测\报告管理\查询%'" & MainModule.global_sql, global_strSql, k, sp, False, sp, Nothing,
                                                MainModule.Province, SYS_DBConnection.DetectionUnit, MainModule.LicenseNumber, MainModule.sp1, True)
            myTable1 = myDs.Tables(0)
            If myTable1.Rows.Count > 0 Then
                Limits_View = True
            Else
                Limits_View = False
            End If
            myDs = Nothing : myTable1 = Nothing

            myDs = the_svc.EXE_SQL_CAL("", "SELECT DISTINCT actionName, UserName, UserID FROM View_Limits where userID='" & Replace(UserID, "'", "''") _
                                                & "' and actionName like '%定期检测\报告管理\打印%'" & MainModule.global_sql, global_strSql, k, sp, False, sp, Nothing,
                                                MainModule.Province, SYS_DBConnection.DetectionUnit, MainModule.LicenseNumber, MainModule.sp1, True)
            myTable1 = myDs.Tables(0)
            If myTable1.Rows.Count > 0 Then
                Limits_Print = True
            Else
                Limits_Print = False
            End If
            myDs = Nothing : myTable1 = Nothing


            myDs = the_svc.EXE_SQL_CAL("", "SELECT DISTINCT actionName, UserName, UserID FROM View_Limits where userID='" & Replace(UserID, "'", "''") _
                                                & "' and actionName like '%定期检测\报告管理\统计%'" & MainModule.global_sql, global_strSql, k, sp, False, sp, Nothing,
                                                MainModule.Province, SYS_DBConnection.DetectionUnit, MainModule.LicenseNumber, MainModule.sp1, True)
            myTable1 = myDs.Tables(0)
            If myTable1.Rows.Count > 0 Then
                Limits_Statistics = True
            Else
                Limits_Statistics = False
            End If
            myDs = Nothing : myTable1 = Nothing

            myDs = the_svc.EXE_SQL_CAL("", "SELECT DISTINCT actionName, UserName, UserID FROM View_Limits where userID='" & Replace(UserID, "'", "''") _
                                                & "' and actionName like '%定期检测\报告管理\审核%'" & MainModule.global_sql, global_strSql, k, sp, False, sp, Nothing,
                                                MainModule.Province, SYS_DBConnection.DetectionUnit, MainModule.LicenseNumber, MainModule.sp1, True)
            myTable1 = myDs.Tables(0)
            If myTable1.Rows.Count > 0 Then
                Limits_sh = True
            Else
                Limits_sh = False
            End If
            myDs = Nothing : myTable1 = Nothing

            myDs = the_svc.EXE_SQL_CAL("", "SELECT DISTINCT actionName, UserName, UserID FROM View_Limits where userID='" & Replace(UserID, "'", "''") _
                                                & "' and actionName like '%定期检测\报告管理\批准%'" & MainModule.global_sql, global_strSql, k, sp, False, sp, Nothing,
                                                MainModule.Province, SYS_DBConnection.DetectionUnit, MainModule.LicenseNumber, MainModule.sp1, True)
            myTable1 = myDs.Tables(0)
            If myTable1.Rows.Count > 0 Then
                Limits_Pz = True
            Else
                Limits_Pz = False
            End If
            myDs = Nothing : myTable1 = Nothing

            myDs = the_svc.EXE_SQL_CAL("", "SELECT DISTINCT actionName, UserName, UserID FROM View_Limits where userID='" & Replace(UserID, "'", "''") _
                                                & "' and actionName like '%定期检测\报告管理\签字%'" & MainModule.global_sql, global_strSql, k, sp, False, sp, Nothing,
                                                MainModule.Province, SYS_DBConnection.DetectionUnit, MainModule.LicenseNumber, MainModule.sp1, True)
            myTable1 = myDs.Tables(0)
            If myTable1.Rows.Count > 0 Then
                Limits_QZ = True
            Else
                Limits_QZ = False
            End If
            myDs = Nothing : myTable1 = Nothing

            ' Last query of the sequence; global_strSql now holds the status text of this call,
            ' and that is what the check below reads.
            myDs = the_svc.EXE_SQL_CAL("", "SELECT DISTINCT actionName, UserName, UserID FROM View_Limits where userID='" & Replace(UserID, "'", "''") _
                                                & "' and actionName like '%定期检测\报告管理\报告领取%'" & MainModule.global_sql, global_strSql, k, sp, False, sp, Nothing,
                                                MainModule.Province, SYS_DBConnection.DetectionUnit, MainModule.LicenseNumber, MainModule.sp1, True)
            myTable1 = myDs.Tables(0)
            If myTable1.Rows.Count > 0 Then
                Limits_LQ = True
            Else
                Limits_LQ = False
            End If


            ' When the status is not the success text, the user is warned and the method returns,
            ' but the flags already assigned above keep their values.
            If global_strSql <> "执行成功！" Then
                MsgBox("权限加载没有成功，可能存在安全风险，请重新启动该功能模块！", vbInformation + vbOKOnly, SoftWare_Name)
                Return
            End If
        Catch ex As Exception
            ' On an exception, flags assigned before the failing query keep their new values and
            ' the remaining ones keep whatever they held before this call.
            Me.Cursor = System.Windows.Input.Cursors.Arrow
            MsgBox("权限加载时出现错误！" & vbCr & "错误原因：" & ex.Message, vbCritical + vbOKOnly, SoftWare_Name)
            Return
        End Try
    End Sub

    ''' <summary>
    ''' Filled from the ReportTemplate column of the DD_ReportType row that matches ReportType; it
    ''' keeps its previous value when no row matches.
    ''' </summary>
    Dim current_temp_type$ ' 当前的模板类型
    ''' <summary>
    ''' Looks up the current report type among the 定期检测 rows of DD_ReportType. For the first
    ''' matching row only, it binds the test items, applies the layout visibility rules and adjusts
    ''' the measured-value column headers, then sets the page title in every case.
    ''' </summary>
    Private Sub LoadReportTemplate()
        Try
            Dim sqlstr$ = "", tableName$ = ""
            Dim Message$ = ""
            Dim sp As Boolean = True
            Dim global_strSql$ = "", k As Integer = 0
            Dim n As Integer, m As Integer, i As Integer
            ''首先加载模板
            Dim default_temp_ds As DataSet = the_svc.EXE_SQL_CAL("", "SELECT * FROM DD_ReportType where ReportType ='定期检测'", global_strSql, k, sp, False, sp, Nothing,
                                                MainModule.Province, SYS_DBConnection.DetectionUnit, MainModule.LicenseNumber, MainModule.sp1, True)
            ' k is used as the row count of the first table in the loop below, so it has to equal
            ' default_temp_ds.Tables(0).Rows.Count; a smaller value skips rows and a larger one
            ' indexes past the end.
            If global_strSql = "执行成功！" Then
                For n = 0 To k - 1
                    ' Exact, case-sensitive string comparison with ReportType. If no row matches,
                    ' no grid binding, layout or header change happens, and only the title after
                    ' the loop is set.
                    If ReportType$ = default_temp_ds.Tables(0).Rows(n).Item("ReportTypeName").ToString Then
                        current_temp_type = default_temp_ds.Tables(0).Rows(n).Item("ReportTemplate").ToString
                        ' Test items are filtered by the matched ReportTypeName and ordered by
                        ' SequenceNumber, so the grid lists them in that order; the DataSet is
                        ' kept in dada_tt, and its status goes to txtMsg rather than
                        ' global_strSql.
                        dada_tt = (the_svc.EXE_SQL_CAL("", "SELECT * FROM DD_ReportType_TestItem_private where ReportTypeName='" & Replace(default_temp_ds.Tables(0).Rows(n).Item("ReportTypeName").ToString, "'", "''") & "' order by SequenceNumber ", txtMsg, txtAffectRows, sp, False, sp, Nothing,
                                                MainModule.Province, SYS_DBConnection.DetectionUnit, MainModule.LicenseNumber, MainModule.sp1, True))
                        ' The grid is bound to the table's DefaultView, so it shows the rows of
                        ' the first table of dada_tt.
                        TempLate_FLDQJC_DataGrid.ItemsSource = dada_tt.Tables(0).DefaultView
                        ' This title is replaced once the loop ends, so it only lasts until the
                        ' assignments after the loop.
                        Label_ReportTitle.Content = default_temp_ds.Tables(0).Rows(n).Item("ReportTitleName").ToString & "管理"

                        ''然后控制隐藏
                        Dim ds3 As DataSet = the_svc.EXE_SQL_CAL("", "SELECT * FROM The_Page_Layout_set where ReportTypeName='" & Replace(default_temp_ds.Tables(0).Rows(n)("ReportTypeName").ToString, "'", "''") & "' ", Message, i, sp, False, sp, Nothing,
                                            MainModule.Province, SYS_DBConnection.DetectionUnit, MainModule.LicenseNumber, MainModule.sp1, True)
                        ' Each layout row can name one panel in controls_name and one field in
                        ' SubControls_Name. Both Select Case blocks run for every row, so a single
                        ' row can hide a panel and a field together; i must hold the row count of
                        ' ds3's first table.
                        If i > 0 Then
                            For m = 0 To i - 1
                                Select Case ds3.Tables(0).Rows(m).Item("controls_name").ToString
                                    Case "WrapPanel_YGC1"
                                        ' Only the exact text FALSE hides the panel; any other
                                        ' value, including lowercase false or an empty cell,
                                        ' leaves it unchanged. Nothing here makes a hidden panel
                                        ' visible again, and Hidden keeps the panel's layout
                                        ' space, unlike Collapsed.
                                        If ds3.Tables(0).Rows(m).Item("isvisible").ToString = "FALSE" Then
                                            Me.WrapPanel_YGC1.Visibility = Windows.Visibility.Hidden
                                        End If
                                    Case "WrapPanel_YGC2"
                                        If ds3.Tables(0).Rows(m).Item("isvisible").ToString = "FALSE" Then
                                            Me.WrapPanel_YGC2.Visibility = Windows.Visibility.Hidden
                                        End If
                                    Case "WrapPanel_YGC3"
                                        If ds3.Tables(0).Rows(m).Item("isvisible").ToString = "FALSE" Then
                                            Me.WrapPanel_YGC3.Visibility = Windows.Visibility.Hidden
                                        End If
                                    Case "WrapPanel_JZW"
                                        If ds3.Tables(0).Rows(m).Item("isvisible").ToString = "FALSE" Then
                                            Me.WrapPanel_JZW.Visibility = Windows.Visibility.Hidden
                                        End If
                                    Case "WrapPanel_CQZ"
                                        If ds3.Tables(0).Rows(m).Item("isvisible").ToString = "FALSE" Then
                                            Me.WrapPanel_CQZ.Visibility = Windows.Visibility.Hidden
                                        End If
                                    Case "WrapPanel_CXS"
                                        If ds3.Tables(0).Rows(m).Item("isvisible").ToString = "FALSE" Then
                                            Me.WrapPanel_CXS.Visibility = Windows.Visibility.Hidden
                                        End If
                                    Case "WrapPanel_TXJZ"
                                        If ds3.Tables(0).Rows(m).Item("isvisible").ToString = "FALSE" Then
                                            Me.WrapPanel_TXJZ.Visibility = Windows.Visibility.Hidden
                                        End If
                                    Case "WrapPanel_YKGQ"
                                        If ds3.Tables(0).Rows(m).Item("isvisible").ToString = "FALSE" Then
                                            Me.WrapPanel_YKGQ.Visibility = Windows.Visibility.Hidden
                                        End If
                                    Case "WrapPanel06"
                                        If ds3.Tables(0).Rows(m).Item("isvisible").ToString = "FALSE" Then
                                            Me.WrapPanel06.Visibility = Windows.Visibility.Hidden
                                        End If
                                    Case "WrapPanel05"
                                        If ds3.Tables(0).Rows(m).Item("isvisible").ToString = "FALSE" Then
                                            Me.WrapPanel05.Visibility = Windows.Visibility.Hidden
                                        End If
                                    Case "WrapPanel04"
                                        If ds3.Tables(0).Rows(m).Item("isvisible").ToString = "FALSE" Then
                                            Me.WrapPanel04.Visibility = Windows.Visibility.Hidden
                                        End If
                                    Case "WrapPanel07"
                                        If ds3.Tables(0).Rows(m).Item("isvisible").ToString = "FALSE" Then
                                            Me.WrapPanel07.Visibility = Windows.Visibility.Hidden
                                        End If
                                End Select
                                ' Names not listed in either column fall through both Select Case
                                ' blocks without effect.
                                Select Case ds3.Tables(0).Rows(m)("SubControls_Name").ToString
                                    Case "Label_LightningFrequency"
                                        If ds3.Tables(0).Rows(m)("SubIsvisible").ToString = "FALSE" Then
                                            Me.Label_LightningFrequency.Visibility = Windows.Visibility.Hidden
                                        End If
                                    Case "TextBox_LightningFrequency"
                                        If ds3.Tables(0).Rows(m)("SubIsvisible").ToString = "FALSE" Then
                                            Me.TextBox_LightningFrequency.Visibility = Windows.Visibility.Hidden
                                        End If
                                    Case "Button_Tool"
                                        If ds3.Tables(0).Rows(m)("SubIsvisible").ToString = "FALSE" Then
                                            Me.Button_Tool.Visibility = Windows.Visibility.Hidden
                                        End If
                                    Case "Label19"
                                        If ds3.Tables(0).Rows(m)("SubIsvisible").ToString = "FALSE" Then
                                            Me.Label19.Visibility = Windows.Visibility.Hidden
                                        End If
                                    Case "TextBox_Environment"
                                        If ds3.Tables(0).Rows(m)("SubIsvisible").ToString = "FALSE" Then
                                            Me.TextBox_Environment.Visibility = Windows.Visibility.Hidden
                                        End If
                                    Case "ComboBox_Environment"
                                        If ds3.Tables(0).Rows(m)("SubIsvisible").ToString = "FALSE" Then
                                            Me.ComboBox_Environment.Visibility = Windows.Visibility.Hidden
                                        End If
                                    Case "TextBox_ProtectionGrade"
                                        If ds3.Tables(0).Rows(m)("SubIsvisible").ToString = "FALSE" Then
                                            Me.TextBox_ProtectionGrade.Visibility = Windows.Visibility.Hidden
                                        End If
                                    Case "ComboBox_ProtectionGrade"
                                        If ds3.Tables(0).Rows(m)("SubIsvisible").ToString = "FALSE" Then
                                            Me.ComboBox_ProtectionGrade.Visibility = Windows.Visibility.Hidden
                                        End If
                                    Case "Label12"
                                        If ds3.Tables(0).Rows(m)("SubIsvisible").ToString = "FALSE" Then
                                            Me.Label12.Visibility = Windows.Visibility.Hidden
                                        End If
                                    Case "Label_SiteName"
                                        ' Label_SiteName is handled the other way round: it is
                                        ' made visible when SubIsvisible is exactly TRUE and left
                                        ' as it is otherwise.
                                        If ds3.Tables(0).Rows(m)("SubIsvisible").ToString = "TRUE" Then
                                            Me.Label_SiteName.Visibility = Windows.Visibility.Visible
                                        End If
                                End Select
                            Next
                        End If


                        ''显示列头的东西
                        TempLate_FLDQJC_DataGrid.Columns(4).Header = "实测值"
                        FLDQJC_TestItemDataGrid.Columns(5).Header = "实测值"
                        ' The headers were reset to the plain text just above and are overwritten
                        ' here only for the four listed report types, so switching to any other
                        ' type gets the plain header. The template grid uses column index 4 and
                        ' the test item grid index 5; a grid with fewer columns throws, and the
                        ' Catch reports it.
                        If ReportType = "汽车加油站" Then
                            TempLate_FLDQJC_DataGrid.Columns(4).Header = "实测值（站房/加油区）"
                            FLDQJC_TestItemDataGrid.Columns(5).Header = "实测值（站房/加油区）"
                        End If
                        If ReportType$ = "汽车油气合建站" Then
                            TempLate_FLDQJC_DataGrid.Columns(4).Header = "实测值（加油加气区/工作区/储气区）"
                            FLDQJC_TestItemDataGrid.Columns(5).Header = "实测值（加油加气区/工作区/储气区）"
                        End If
                        If ReportType$ = "汽车加气站" Then
                            TempLate_FLDQJC_DataGrid.Columns(4).Header = "实测值（加气区/工作区/罐区）"
                            FLDQJC_TestItemDataGrid.Columns(5).Header = "实测值（加气区/工作区/罐区）"
                        End If
                        If ReportType$ = "贮气站" Then
                            TempLate_FLDQJC_DataGrid.Columns(4).Header = "实测值（罐区/工作区）"
                            FLDQJC_TestItemDataGrid.Columns(5).Header = "实测值（罐区/工作区）"
                        End If

                        ' Stops at the first matching row, so later rows with the same
                        ' ReportTypeName in DD_ReportType are ignored.
                        Exit For
                    End If
                Next

                ' Runs whether or not a template matched and overwrites the title set inside the
                ' loop. In mode A1 the title is ReportTitleName followed by 管理; otherwise
                ' DetectionUnit and a double dash are prefixed, e.g. DetectionUnit "U" and
                ' ReportTitleName "T" give "U——T管理".
                If AuthorizeMode = "A1" Then
                    Label_ReportTitle.Content = ReportTitleName & "管理"
                Else
                    Label_ReportTitle.Content = DetectionUnit & "——" & ReportTitleName & "管理"
                End If
            Else
                ' When the template query does not return the success text, the same title rule
                ' applies, but no grid, layout or header is touched.
                If AuthorizeMode = "A1" Then
                    Label_ReportTitle.Content = ReportTitleName & "管理"
                Else
                    Label_ReportTitle.Content = DetectionUnit & "——" & ReportTitleName & "管理"
                End If

            End If

        Catch ex As Exception
            ' Any error, including a missing column or a bad row index, lands here; changes
            ' applied before the error stay in effect.
            Me.Cursor = System.Windows.Input.Cursors.Arrow
            MsgBox("错误：" + ex.Message, vbCritical + vbOKOnly, SoftWare_Name)
            Return
        End Try
    End Sub

    Private Sub button_first_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles button_first.Click
        Try
            ' Selects the first row by index.
            FLJC_BasicInformationDataGrid.SelectedIndex = 0
        Catch ex As Exception
            Me.Cursor = System.Windows.Input.Cursors.Arrow
            MsgBox("错误：" + ex.Message, vbCritical + vbOKOnly, SoftWare_Name)
            Return
        End Try
    End Sub

    Private Sub Button_previous_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles Button_previous.Click
        Try
            ' On the first row this computes -1, which in WPF clears the selection instead of
            ' wrapping to the last row.
            FLJC_BasicInformationDataGrid.SelectedIndex = FLJC_BasicInformationDataGrid.SelectedIndex - 1
        Catch ex As Exception
            Me.Cursor = System.Windows.Input.Cursors.Arrow
            MsgBox("错误：" + ex.Message, vbCritical + vbOKOnly, SoftWare_Name)
            Return
        End Try
    End Sub

    Private Sub button_next_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles button_next.Click
        Try
            ' The index is one past the current selection; with no selection (-1) this gives 0,
            ' the first row.
            FLJC_BasicInformationDataGrid.SelectedIndex = FLJC_BasicInformationDataGrid.SelectedIndex + 1
        Catch ex As Exception
            Me.Cursor = System.Windows.Input.Cursors.Arrow
            MsgBox("错误：" + ex.Message, vbCritical + vbOKOnly, SoftWare_Name)
            Return
        End Try
    End Sub

    Private Sub button_last_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles button_last.Click
        Try
            ' Items.Count - 1 is the index of the last row; for an empty grid it is -1, which
            ' means no selection.
            FLJC_BasicInformationDataGrid.SelectedIndex = FLJC_BasicInformationDataGrid.Items.Count - 1
        Catch ex As Exception
            Me.Cursor = System.Windows.Input.Cursors.Arrow
            MsgBox("错误：" + ex.Message, vbCritical + vbOKOnly, SoftWare_Name)
            Return
        End Try
    End Sub

End Class
