Imports System.Xml
Imports Microsoft.Win32
Imports System.Net.Mail
Imports System.Data.OleDb
Imports C1.WPF
Imports C1.WPF.DataGrid
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Input
Imports System.Windows.Media.Animation
Imports System.ServiceModel
Partial Public Class Page_FLSJSH_YSJC_ProjectArchives
    Inherits System.Windows.Controls.Page

    ''' <summary>
    ''' Closes the pending flow record of a report at a given tag. It reads the record and works out
    ''' the hours used and remaining against the record's time limit, counted in days. It then
    ''' classifies the overdue state and writes these values back, with isprocess=1 and submit and
    ''' stop times set to now.
    ''' </summary>
    Private Sub UpdateProessedFlow(ByVal StatusTag As Integer, ByVal StrReportNumber As String)
        Try
            '2016.02.02 跟新处理的流程状态
            StrReportNumber = Replace(StrReportNumber, "'", "''")
            DaSet = New DataSet
            ' From tag 13 up, records that are already processed match too, so a final-step record
            ' can be stamped again. Below 13, only unprocessed records match.
            If StatusTag >= 13 Then
                sql = "select * from Public_FlowRecord" & _
                                   " where CurrentStatusTag='" & StatusTag & "' and ReportNumber='" & StrReportNumber & "' and (isprocess='0' or isprocess='1') and LicenseNumber='" + LicenseNumber + "'" + global_sql
                DaSet = the_svc.EXE_SQL_CAL("", sql, txtMsg, txtAffectRows, sp, False, True, Nothing, Province, SYS_DBConnection.DetectionUnit, LicenseNumber, sp1, True)
            Else
                DaSet = cdo.ExecuteSQL("select * from Public_FlowRecord" & _
                                   " where CurrentStatusTag='" & StatusTag & "' and ReportNumber='" & StrReportNumber & "' and isprocess='0' and LicenseNumber='" + LicenseNumber + "'" + global_sql, txtMsg, txtAffectRows)
                sql = "select * from Public_FlowRecord" & _
                                   " where CurrentStatusTag='" & StatusTag & "' and ReportNumber='" & StrReportNumber & "' and isprocess='0' and LicenseNumber='" + LicenseNumber + "'" + global_sql
                DaSet = the_svc.EXE_SQL_CAL("", sql, txtMsg, txtAffectRows, sp, False, True, Nothing, Province, SYS_DBConnection.DetectionUnit, LicenseNumber, sp1, True)
            End If
            dt = DaSet.Tables(0)
            ' Only the first matching row feeds the timing, but the UPDATE applies to every
            ' matching row.
            If dt.Rows.Count > 0 Then
                ' Without a StartTime the whole limit counts as used, so the remaining time is 0
                ' and the timeout tag is "0".
                If IsDBNull(dt.Rows(0).Item("StartTime")) Then
                    Flow_TimeConsumption = dt.Rows(0).Item("TimeLimit") * 24
                Else
                    Flow_TimeConsumption = DateDiff(DateInterval.Hour, CDate(dt.Rows(0).Item("StartTime")), Now)
                End If
                Flow_RemainingTime = (dt.Rows(0).Item("TimeLimit") * 24) - Flow_TimeConsumption
                ' TimeOutTag is "0" within the limit, "1" when overdue by less than one full
                ' limit, and "2" beyond that. Example with TimeLimit 2 (48 h): 60 h used leaves
                ' -12, and 12 < 48 gives "1"; 100 h used leaves -52, which gives "2".
                If Flow_RemainingTime >= 0 Then
                    Flow_TimeOutTag = "0"
                ElseIf Flow_RemainingTime * (-1) < dt.Rows(0).Item("TimeLimit") * 24 Then
                    Flow_TimeOutTag = "1"
                Else : Flow_TimeOutTag = "2"
                End If
                ' This is the share of the limit still left: 36 h used of 48 gives 12/48 = 0.25,
                ' and the value is negative when overdue. Both operands go through CInt and "/"
                ' yields a Double, so a TimeLimit of 0 gives infinity or NaN rather than an
                ' exception.
                Flow_RemainingProgress = CInt(Flow_RemainingTime) / CInt(dt.Rows(0).Item("TimeLimit") * 24)
            Else
                ' Without a matching record, nothing is updated.
                MsgBox("流程状态信息丢失！", MsgBoxStyle.Critical, "提示")
                Exit Sub
            End If

            If StatusTag >= 13 Then
                strSQL_Update = "update Public_FlowRecord set isprocess=1,submittime='" & Format(Now, "yyyy-MM-dd HH:mm:ss") & "',stoptime='" & Format(Now, "yyyy-MM-dd HH:mm:ss") & "',submitter='" & Replace(LoginName, "'", "''") & "',TimeOutTag='" & Flow_TimeOutTag & "',TimeConsumption='" & Flow_TimeConsumption & "',RemainingTime='" & Flow_RemainingTime & "',RemainingProgress='" & Flow_RemainingProgress & "' where CurrentStatusTag='" & StatusTag & "' and ReportNumber='" & StrReportNumber & "' and (isprocess='0' or isprocess='1') and LicenseNumber='" + LicenseNumber + "'" + global_sql
            Else
                strSQL_Update = "update Public_FlowRecord set isprocess=1,submittime='" & Format(Now, "yyyy-MM-dd HH:mm:ss") & "',stoptime='" & Format(Now, "yyyy-MM-dd HH:mm:ss") & "',submitter='" & Replace(LoginName, "'", "''") & "',TimeOutTag='" & Flow_TimeOutTag & "',TimeConsumption='" & Flow_TimeConsumption & "',RemainingTime='" & Flow_RemainingTime & "',RemainingProgress='" & Flow_RemainingProgress & "' where CurrentStatusTag='" & StatusTag & "' and ReportNumber='" & StrReportNumber & "' and isprocess='0' and LicenseNumber='" + LicenseNumber + "'" + global_sql
            End If

            Dim mSQLMsg As String = ""
            ' When the result is not the expected success text, a message box is shown but no
            ' exception is raised, so the caller carries on.
            the_svc.EXE_SQL_CAL("", strSQL_Update, txtMsg, txtAffectRows, sp, False, True, Nothing, Province, SYS_DBConnection.DetectionUnit, LicenseNumber, sp1, True)
            mSQLMsg = txtMsg
            If mSQLMsg <> "执行成功" Then MsgBox("在提交业务流程过程中更新流程状态出现错误！" & vbCr & "错误原因：" & txtMsg)
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SYS_IsRegister.SoftWare_Name)
        End Try
    End Sub
    Private Sub ComboBox_QueryType_DropDownClosed(sender As Object, e As EventArgs) Handles ComboBox_QueryType.DropDownClosed
        Try '下拉控件关闭后，将最后一个选择的项目的ID值存放在系统目录的"set.xml"文件中
            Dim _readNodes1 As XmlNodeList
            Dim doc1 As New XmlDocument
            ' With no resolver, the document resolves no external resources while it loads.
            doc1.XmlResolver = Nothing
            ' The relative path is resolved against the process's current directory.
            doc1.Load("set.xml")
            Dim _Node1 As XmlNode = doc1.SelectSingleNode("MemoryRecord")
            _readNodes1 = _Node1.ChildNodes
            ' If no FLSJSH_Find child exists, nothing is saved. A missing MemoryRecord root raises
            ' an exception, which the catch below reports.
            For Each x As XmlNode In _readNodes1
                If x.Name = "FLSJSH_Find" Then
                    x.InnerText = ComboBox_QueryType.SelectedIndex.ToString
                    doc1.Save("set.xml")
                End If
            Next
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SYS_IsRegister.SoftWare_Name)
        End Try
    End Sub
    Private Sub ComboBox_ProjctNature_DropDownClosed(sender As Object, e As EventArgs) Handles ComboBox_ProjctNature.DropDownClosed
        Try
            ' Only a non-blank selection is copied into the text box.
            If Len(Trim(ComboBox_ProjctNature.Text)) > 0 Then
                TextBox_ProjctNature.Text = ComboBox_ProjctNature.Text

                TextBox_ProjctNature.Focus()
            End If
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SYS_IsRegister.SoftWare_Name)
        End Try
    End Sub
    Private Sub Button_Filter_Click(sender As Object, e As RoutedEventArgs) Handles Button_Filter.Click
        Try
            ' Only "项目名称" filters. The other three choices leave the grid as it is, and the first
            ' row is still selected afterwards.
            Select Case ComboBox_QueryType.Text
                Case "项目名称"
                    If basic.Tables(0) IsNot Nothing Then
                        Dim mNewds As DataSet
                        Dim tbNew As New DataTable("t2")
                        mNewds = New DataSet
                        ' Clone copies only the columns, and matching rows are imported into the
                        ' new table one by one, so basic.Tables(0) stays unfiltered for later
                        ' searches.
                        tbNew = basic.Tables(0).Clone
                        ' In a DataTable.Select LIKE pattern, the characters [, ], * and % are
                        ' wrapped in brackets so they match literally, and then quotes are
                        ' doubled. Example: "50%" becomes the pattern '%50[%]%'.
                        Dim mdr() As DataRow = basic.Tables(0).Select("ItemName like '%" + Replace(System.Text.RegularExpressions.Regex.Replace(TextBox_Filter.Text, "[\[\]*%]", "[$0]"), "'", "''") + "%'")
                        Dim i As Integer
                        For i = 0 To mdr.GetUpperBound(0)
                            tbNew.ImportRow(mdr(i))
                        Next
                        ItemDataGrid.ItemsSource = tbNew.DefaultView
                    End If
                Case "建设单位"
                Case "设计单位"
                Case "报审单位"
            End Select
            If ItemDataGrid.Items.Count > 0 Then
                ItemDataGrid.SelectedIndex = 0
            End If
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SYS_IsRegister.SoftWare_Name)
        End Try
    End Sub
    ''' <summary>
    ''' Starts adding a project. isaddoredit_1 = 1 marks add mode, and a row with a new GUID ItemID
    ''' is appended to basic.Tables(0) at once. The form is pre-filled with the user, detection
    ''' unit, report type and current times before editing is enabled.
    ''' </summary>
    Private Sub MenuItem_添加新项目_Click(sender As Object, e As RoutedEventArgs) Handles MenuItem_添加新项目.Click
        Try
            Me.Cursor = Cursors.Wait
            isaddoredit_1 = 1
            Label_SJSH.Content = "正在添加项目档案信息..."
            Label_SJSH.Visibility = Windows.Visibility.Visible
            Dim _row_New As DataRow
            _row_New = basic.Tables(0).NewRow
            _row_New("ItemID") = Guid.NewGuid.ToString
            basic.Tables(0).Rows.Add(_row_New)
            TextBox_ItemID.Text = _row_New("ItemID").ToString
            TextBox_Operator.Text = LoginName
            TextBox_ItemDetectionUnit.Text = SYS_DBConnection.DetectionUnit
            TextBox_ItemDetectionUnit_Code.Text = SYS_DBConnection.DetectionUnit_Code
            TextBox_ProjctNature.Text = ReportTypeName
            TextBox_DataAddnew_StartTime.Text = Format(Now, "yyyy-MM-dd HH:mm:ss")
            TextBox_DataAddnew_Operator.Text = LoginName
            TextBox_DataAddnew_Computer.Text = Environment.MachineName
            TextBox_CreatTime.Text = Format(Now, "yyyy-MM-dd HH:mm:ss")
            TextBox_Department.Text = Department
            Flow_StartTime = Format(Now, "yyyy-MM-dd HH:mm:ss")
            Select Case ReportTypeName
                Case "新、改、扩建项目"
                ' For "专项防雷工程", the floor, room and building-count fields get "--" and the area
                ' fields get "0". "新、改、扩建项目" leaves them empty for entry.
                Case "专项防雷工程"
                    TextBox_GroundFloors.Text = "--"
                    TextBox_UndergroundFloors.Text = "--"
                    TextBox_Rooms.Text = "--"
                    TextBox_AllArea.Text = "0"
                    TextBox_AllBuiltArea.Text = "0"
                    TextBox_BuildNum.Text = "--"
            End Select
            ' Edit mode is turned on and the main buttons are disabled while the new project is
            ' being entered.
            is_edit1(True)
            Button_IsEnable1(False)
            Me.Cursor = Cursors.Arrow
            ItemDataGrid.ItemsSource = basic.Tables(0).DefaultView
            ' Selects the last row, which is where the appended row sits when the view is
            ' unsorted.
            ItemDataGrid.SelectedIndex = ItemDataGrid.Items.Count - 1
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SYS_IsRegister.SoftWare_Name)
        End Try
    End Sub
    Private Sub MenuItem_添加跟踪记录_Click(sender As Object, e As RoutedEventArgs) Handles MenuItem_添加跟踪记录.Click
        Try
            ' The parent page is assigned before ShowDialog, so the dialog can refer back to this
            ' page while it is open.
            Dim _Page_FLSJSH_YSJC_ProjectArchives_TrackRecord As New Page_FLSJSH_YSJC_ProjectArchives_TrackRecord(True) '先创建一个窗口句柄
            _Page_FLSJSH_YSJC_ProjectArchives_TrackRecord.Page_FLSJSH_YSJC_ProjectArchives = Me '将这个父窗体传入子窗体
            _Page_FLSJSH_YSJC_ProjectArchives_TrackRecord.ShowDialog()
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SYS_IsRegister.SoftWare_Name)
        End Try
    End Sub
    Private Sub ItemDataGrid_MouseLeftButtonUp(sender As Object, e As MouseButtonEventArgs) Handles ItemDataGrid.MouseLeftButtonUp
        Try
            ' A click with nothing selected only warns. Otherwise the item tab is focused and
            ' button visibility is applied again from the permissions.
            If ItemDataGrid.SelectedItems.Count = 0 Then
                MsgBox("没有项目！", MsgBoxStyle.Information, SYS_IsRegister.SoftWare_Name)
                Exit Sub
            End If

            TabItem_tblItem.Focus()
            '通过权限配置设置按钮可视性
            ButtonEdit_Limits()
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, "提示")
        End Try

    End Sub
    Private Sub Button_FLYSJC_Report_Click(sender As Object, e As RoutedEventArgs) Handles Button_FLYSJC_Report.Click
    End Sub
    Private Sub Button_FLYSJC_Contract_Click(sender As Object, e As RoutedEventArgs) Handles Button_FLYSJC_Contract.Click
        Try
            ' Opens the contract window modally, with this page as its parent.
            Dim MianXG_Contract As New MainWindow("项目档案管理-验收检测-合同", True, "")
            MianXG_Contract._ParentWindow = Me
            MianXG_Contract.ShowDialog()
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SYS_IsRegister.SoftWare_Name)
        End Try
    End Sub

End Class
