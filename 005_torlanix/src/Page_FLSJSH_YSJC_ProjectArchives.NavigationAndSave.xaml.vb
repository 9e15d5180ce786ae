' Drives the toolbar of the project archives page: moving the selection in ItemDataGrid, switching
' the form into edit mode, validating and saving the record, and cancelling. Edit sets the
' page-level mode flag isaddoredit_1 to "2" and remembers the current name in strExist. Save reads
' that flag to decide whether to build an INSERT or an UPDATE statement, sends the text through
' the_svc.EXE_SQL_CAL, and then clears the flag and restores the toolbar and form. Cancel clears
' the same flag and reloads the grid from the database for the current DetectionUnit_Code. Text
' values put into SQL pass through EscapeSqlText, which doubles single quotes.
Imports System.Windows.Forms.DataVisualization.Charting
Imports System.Linq
Imports C1.WPF.C1Chart
Imports C1.WPF.C1Chart.Extended

Imports System.Drawing
Imports C1.WPF
Imports System.Data.DataTable
Imports C1.WPF.FlexGrid

Imports C1.WPF.DataGrid

Imports System
Imports System.Data.SqlClient
Imports System.Windows
Imports System.Windows.Input

Partial Public Class Page_FLSJSH_YSJC_ProjectArchives
    Inherits System.Windows.Controls.Page

#Region "工具栏"
    Private Sub Button_Previous_Click(sender As Object, e As RoutedEventArgs) Handles Button_Previous.Click

        Try
            ' Moves up one row only when a row after the first is selected. At index 3 the
            ' selection becomes 2; at index 0, or with no selection (-1), nothing changes. Both
            ' sides of the plain And are evaluated, which is harmless here because neither side
            ' has side effects.
            If ItemDataGrid.Items.Count > 0 And ItemDataGrid.SelectedIndex > 0 Then
                ItemDataGrid.SelectedIndex = ItemDataGrid.SelectedIndex - 1
            End If
        Catch ex As Exception
            ' The cursor is put back to the arrow in every handler's catch, so a failure never
            ' leaves the page showing the wait cursor.
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        End Try

    End Sub

    Private Sub Button_Next_Click(sender As Object, e As RoutedEventArgs) Handles Button_Next.Click
        Try
            ' Moves down one row unless the last row is already selected. With 5 rows and no
            ' selection (-1), -1 < 4 holds, so Next selects row 0 rather than doing nothing.
            If ItemDataGrid.Items.Count > 0 And ItemDataGrid.SelectedIndex < ItemDataGrid.Items.Count - 1 Then
                ItemDataGrid.SelectedIndex = ItemDataGrid.SelectedIndex + 1
            End If
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        End Try

    End Sub
    Private Sub Button_Last_Click(sender As Object, e As RoutedEventArgs) Handles Button_Last.Click
        Try
            ' On an empty grid the selection is left alone. Otherwise it jumps to Count - 1; with
            ' 5 rows that is index 4.
            If ItemDataGrid.Items.Count > 0 Then
                ItemDataGrid.SelectedIndex = ItemDataGrid.Items.Count - 1
            End If
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        End Try
    End Sub
    Private Sub Button_AddNew_Click(sender As Object, e As RoutedEventArgs) Handles Button_AddNew.Click


    End Sub
    ''' <summary>
    ''' Puts the page into edit mode. The mode flag and the original name must be recorded here,
    ''' before the user changes anything, because Save compares the final name against strExist to
    ''' decide how many name matches it will tolerate. The calls with True and False are reversed by
    ''' Save and Cancel, which call is_edit1(False) and Button_IsEnable1(True).
    ''' </summary>
    Private Sub Button_Edit_Click(sender As Object, e As RoutedEventArgs) Handles Button_Edit.Click
        Try
            isaddoredit_1 = "2"
            ' Captures the name as it is now, before any typing. If this were taken at save time
            ' instead, a renamed record could not be told apart from an unchanged one.
            strExist = TextBox_ItemName.Text
            is_edit1(True)
            Label_SJSH.Content = "正在修改项目档案信息..."
            Label_SJSH.Visibility = Windows.Visibility.Visible
            Button_IsEnable1(False)

        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        End Try
    End Sub
    Private Sub Button_Save_Click(sender As Object, e As RoutedEventArgs) Handles Button_Save.Click
        Try

            ' Required fields are checked in a fixed order. The first empty one shows a message,
            ' takes focus and ends the save. No wait cursor has been set yet, so these early exits
            ' do not need to restore it.
            If TextBox_ItemName.Text = "" Then
                MsgBox("项目名称不能为空！", MsgBoxStyle.Information, "提示")
                TextBox_ItemName.Focus()
                Exit Sub
            End If
            If TextBox_ItemDescribe.Text = "" Then
                MsgBox("项目内容不能为空！", MsgBoxStyle.Information, "提示")
                TextBox_ItemDescribe.Focus()
                Exit Sub
            End If
            If TextBox_ItemAddress.Text = "" Then
                MsgBox("项目地址不能为空！", MsgBoxStyle.Information, "提示")
                TextBox_ItemAddress.Focus()
                Exit Sub
            End If
            If TextBox_UseFunction.Text = "" Then
                MsgBox("请选择项目性质！", MsgBoxStyle.Information, "提示")
                TextBox_UseFunction.Focus()
                Exit Sub
            End If

            If TextBox_UseCategory.Text = "" Then
                MsgBox("请选择使用类别！", MsgBoxStyle.Information, "提示")
                TextBox_UseCategory.Focus()
                Exit Sub
            End If
            If TextBox_UnitConstruction.Text = "" Then
                MsgBox("建设单位名称不能为空！", MsgBoxStyle.Information, "提示")
                TextBox_UnitConstruction.Focus()
                Exit Sub
            End If
            If TextBox_UnitDesgin.Text = "" Then
                MsgBox("设计单位名称不能为空！", MsgBoxStyle.Information, "提示")
                TextBox_UnitDesgin.Focus()
                Exit Sub
            End If
            ' The wait cursor is set only after validation passes. Every exit path from here on
            ' resets it, either explicitly or in the catch.
            Me.Cursor = Cursors.Wait
            Dim ItemStartDate As String = ""

            ' An empty start date becomes the bare SQL keyword NULL, without quotes. Otherwise the
            ' text is parsed with CDate and re-emitted as a quoted, zero-padded year-month-day
            ' literal. Text that CDate cannot parse throws, and the catch below reports it; no SQL
            ' is sent in that case.
            If TextBox_ItemStartDate.Text = "" Or TextBox_ItemStartDate.Text Is Nothing Then
                TextBox_ItemStartDate.Text = Nothing
                ItemStartDate = "NULL"
            Else
                ItemStartDate = "'" & Format(CDate(TextBox_ItemStartDate.Text), "yyyy-MM-dd") & "'"

            End If
            Dim ItemEndDate As String = ""

            ' Same handling as the start date. Because the date values already carry their own
            ' quotes, or none for NULL, both SQL builders splice them in without adding quotes
            ' around them.
            If TextBox_ItemEndDate.Text = "" Or TextBox_ItemEndDate.Text Is Nothing Then
                TextBox_ItemEndDate.Text = Nothing
                ItemEndDate = "NULL"
            Else
                ItemEndDate = "'" & Format(CDate(TextBox_ItemEndDate.Text), "yyyy-MM-dd") & "'"
            End If

            Dim sqlinsert As String
            ' The mode is held as text ("1" add, "2" edit). In edit mode strExist holds the name the
            ' record had when Edit was clicked.
            If isaddoredit_1 = "1" Or isaddoredit_1 = "2" Then
                ' IS_Exist returns how many rows in the table already have this item name. In edit
                ' mode the record being edited is one of those rows whenever its name is
                ' unchanged.
                IS_Exist_count = IS_Exist("项目档案", "SJSH_YSJC_ProjectArchives", "itemname", TextBox_ItemName.Text)
                ' Three cases reject the save. In add mode, any match rejects. In edit mode with
                ' the name unchanged, more than one match rejects, because the record itself
                ' accounts for one; a count of 1 passes and a count of 2 is rejected. In edit mode
                ' with a changed name, any match rejects.
                If (IS_Exist_count >= 1 And isaddoredit_1 = "1") Or (strExist = TextBox_ItemName.Text And IS_Exist_count > 1 And isaddoredit_1 = "2") Or (strExist <> TextBox_ItemName.Text And IS_Exist_count >= 1 And isaddoredit_1 = "2") Then
                    ' A count of exactly 1 gets the short message. A higher count means duplicates
                    ' already exist in the table, so the longer message asks the user to delete
                    ' the extra records.
                    If IS_Exist_count = 1 Then
                        MsgBox("项目档案<" & TextBox_ItemName.Text & ">已经存在，数量为:" + IS_Exist_count.ToString + "个，不能重复添加！", MsgBoxStyle.Information, "提示")
                    Else
                        MsgBox("项目档案<" & TextBox_ItemName.Text & ">已经存在，数量为:" + IS_Exist_count.ToString + "个，不能重复添加，原来已经有重复的记录，请删除不需要的记录！", MsgBoxStyle.Information, "提示")
                    End If
                    ' The rejected name is cleared and focused. The mode flag is left as it is, so
                    ' the form stays in add or edit mode for another try.
                    TextBox_ItemName.Text = ""
                    TextBox_ItemName.Focus()
                    Me.Cursor = Cursors.Arrow
                    Exit Sub
                End If
            End If
            ' The insert branch runs when the mode flag holds "1". The string flag is compared
            ' against an integer here, which depends on late-bound conversion.
            If isaddoredit_1 = 1 Then

                ' Blank numeric fields are written back as "0", so the form shows the stored
                ' value. This defaulting happens only on insert; the update branch sends these
                ' fields exactly as typed.
                If TextBox_BuildNum.Text = "" Then
                    TextBox_BuildNum.Text = "0"
                End If
                If TextBox_AllArea.Text = "" Then
                    TextBox_AllArea.Text = "0"
                End If
                If TextBox_AllBuiltArea.Text = "" Then
                    TextBox_AllBuiltArea.Text = "0"
                End If
                If TextBox_CurrentStatusTag.Text = "" Then
                    TextBox_CurrentStatusTag.Text = "0"
                End If
                If TextBox_TimeLimit.Text = "" Then
                    TextBox_TimeLimit.Text = "0"
                End If
                If TextBox_RemainingProgress.Text = "" Then
                    TextBox_RemainingProgress.Text = "0"
                End If

                ' Columns and values are matched by position, so adding or removing a column means
                ' changing both lists at the same place. CreatTime, DataAddnew_StartTime and
                ' DataAddnew_StopTime all take the current time. DetectionUnit, DetectionUnit_Code
                ' and LicenseNumber come from page-level values rather than text boxes, and
                ' TestPopedom is filled from TextBox_Department.
                sqlinsert = "insert into  SJSH_YSJC_ProjectArchives  (ItemID,CreatTime,ItemNo,ItemName,ItemDescribe,ItemAddress,UseFunction,ProjctNature,BuildNum,GroundFloors,UnderGroundFloors,Rooms,AllArea,AllBuildArea,ItemStartDate,ItemEndDate,UnitConstruction,UnitCAddress,UnitCPName,UnitCPPhone,UnitCPMPhone,UnitCEngineer,UnitCEPhone,UnitPerson,UnitPPhone,UnitDesign,UnitDAddress,UnitDLevel,UnitDLevelNo,UnitDPName,UnitDPPhone,UnitDPMPhone,Item_Province,Item_City,Item_District,GPS_E,GPS_N,GPS_H,UnitDDName,UnitDDNo,UnitDDPhone,ProjectProfile,Environment,Explain,Remarks,UseType,Detection_unit,DetectionUnit_Code,SubmitTime,CurrentStatusTag,CurrentStatus,Operator,FlowName,TimeLimit,RemainingProgress,UseCategory,DataAddnew_Operator,DataAddnew_StartTime,DataAddnew_StopTime,DataAddnew_Computer,TestPopedom,UseCategoryID,ApprovalStateName,LicenseNumber) values ('" & _
                              EscapeSqlText(TextBox_ItemID.Text) & "','" & _
                              Format(Now(), "yyyy-MM-dd HH:mm:ss") & "','" & _
                            EscapeSqlText(TextBox_ItemNO.Text) & "','" & _
                            EscapeSqlText(TextBox_ItemName.Text) & "','" & _
                            EscapeSqlText(TextBox_ItemDescribe.Text) & "','" & _
                            EscapeSqlText(TextBox_ItemAddress.Text) & "','" & _
                            EscapeSqlText(TextBox_UseFunction.Text) & "','" & _
                            EscapeSqlText(TextBox_ProjctNature.Text) & "','" & _
                            EscapeSqlText(TextBox_BuildNum.Text) & "','" & _
                            EscapeSqlText(TextBox_GroundFloors.Text) & "','" & _
                            EscapeSqlText(TextBox_UndergroundFloors.Text) & "','" & _
                            EscapeSqlText(TextBox_Rooms.Text) & "','" & _
                             EscapeSqlText(TextBox_AllArea.Text) & "','" & _
                               EscapeSqlText(TextBox_AllBuiltArea.Text) & "'," & _
                            ItemStartDate & "," & _
                            ItemEndDate & ",'" & _
                            EscapeSqlText(TextBox_UnitConstruction.Text) & "','" & _
                            EscapeSqlText(TextBox_UnitCAddress.Text) & "','" & _
                            EscapeSqlText(TextBox_UnitCPName.Text) & "','" & _
                            EscapeSqlText(TextBox_UnitCPPhone.Text) & "','" & _
                            EscapeSqlText(TextBox_UnitCPMPhone.Text) & "','" & _
                            EscapeSqlText(TextBox_UnitCEngineer.Text) & "','" & _
                             EscapeSqlText(TextBox_UnitCEPhone.Text) & "','" & _
                             EscapeSqlText(TextBox_UnitPerson.Text) & "','" & _
                             EscapeSqlText(TextBox_UnitPPhone.Text) & "','" & _
                              EscapeSqlText(TextBox_UnitDesgin.Text) & "','" & _
                               EscapeSqlText(TextBox_UnitDAddress.Text) & "','" & _
                            EscapeSqlText(TextBox_UnitDLevel.Text) & "','" & _
                             EscapeSqlText(TextBox_UnitDLevelNo.Text) & "','" & _
                              EscapeSqlText(TextBox_UnitDPName.Text) & "','" & _
                               EscapeSqlText(TextBox_UnitDPPhone.Text) & "','" & _
                              EscapeSqlText(TextBox_DPMPhone.Text) & "','" & _
                               EscapeSqlText(TextBox_Province.Text) & "','" & _
                                EscapeSqlText(TextBox_City.Text) & "','" & _
                                 EscapeSqlText(TextBox_District.Text) & "','" & _
                              EscapeSqlText(TextBox_SiteGPS_E.Text) & "','" & _
                               EscapeSqlText(TextBox_SiteGPS_N.Text) & "','" & _
                                EscapeSqlText(TextBox_SiteGPS_H.Text) & "','" & _
                                 EscapeSqlText(TextBox_UnitDDName.Text) & "','" & _
                                 EscapeSqlText(TextBox_UnitDDNo.Text) & "','" & _
                                 EscapeSqlText(TextBox_DDPhone.Text) & "','" & _
                               EscapeSqlText(TextBox_ProjectProfile.Text) & "','" & _
                               EscapeSqlText(TextBox_Environment.Text) & "','" & _
                              EscapeSqlText(TextBox_Explain.Text) & "','" & _
                                EscapeSqlText(TextBox_Remarks.Text) & "','" & _
                                  EscapeSqlText(TextBox_UseType.Text) & "','" & _
                                 EscapeSqlText(DetectionUnit) & "','" & _
                                 EscapeSqlText(DetectionUnit_Code) & "','" & _
                                  EscapeSqlText(TextBox_SubmitTime.Text) & "','" & _
                                   EscapeSqlText(TextBox_CurrentStatusTag.Text) & "','" & _
                                    EscapeSqlText(TextBox_CurrentStatus.Text) & "','" & _
                                     EscapeSqlText(TextBox_Operator.Text) & "','" & _
                                     EscapeSqlText(TextBox_FlowName.Text) & "','" & _
                                     EscapeSqlText(TextBox_TimeLimit.Text) & "','" & _
                                    EscapeSqlText(TextBox_RemainingProgress.Text) & "','" & _
                                    EscapeSqlText(TextBox_UseCategory.Text) & "','" & _
                                    EscapeSqlText(TextBox_DataAddnew_Operator.Text) & "','" & _
                                    Format(Now(), "yyyy-MM-dd HH:mm:ss").ToString & "','" & _
                                    Format(Now(), "yyyy-MM-dd HH:mm:ss").ToString & "','" & _
                                    EscapeSqlText(TextBox_DataAddnew_Computer.Text) & "','" & _
                                    EscapeSqlText(TextBox_Department.Text) & "','" & _
                                        EscapeSqlText(TextBox_UseCategoryID.Text) & "','" & _
                            EscapeSqlText(TextBox_ApprovalStateName.Text) & "','" & _
                             EscapeSqlText(LicenseNumber) & _
                            "')"
                ' Success is judged only by txtMsg matching the service's exact success text; any
                ' other message counts as failure. Either way the code goes on to log the
                ' operation and reset the form.
                the_svc.EXE_SQL_CAL("", sqlinsert, txtMsg, txtAffectRows, sp, False, sp, Nothing, Province, DetectionUnit, LicenseNumber, sp1, True)
                If txtMsg = "执行成功！" Then
                    MsgBox("保存成功！", MsgBoxStyle.Information, "提示")
                Else
                    MsgBox("保存失败！", MsgBoxStyle.Information, "提示")
                End If
                ' The stop time is shown on the form after the statement runs. It is not part of
                ' the inserted row, which already took its own timestamps when the SQL was built.
                TextBox_DataAddnew_StopTime.Text = Format(Now(), "yyyy-MM-dd HH:mm:ss")
                ' The add is logged whether or not the insert reported success, using the item ID
                ' both as the record key and as the third argument.
                Call OperationLog(TextBox_ItemID.Text.ToString, TextBox_ItemName.Text, TextBox_ItemID.Text.ToString, _
                                                  "SJSH_tblItem", TextBox_ItemNO.Text, "设计评价", "项目基础信息", _
                                                        ReportTypeName, _
                                                            "添加", _
                                                               "添加", LoginName, StartTime, _
                                               Format(Now(), "yyyy-MM-dd HH:mm:ss"), Department)
            End If

            If isaddoredit_1 = 2 Then
                ' In edit mode the log entry is written before the update runs. A failed update is
                ' therefore still recorded as a modification.
                Call OperationLog(TextBox_ItemID.Text.ToString, TextBox_ItemName.Text, TextBox_ItemID.Text.ToString, _
                                                  "SJSH_tblItem", TextBox_ItemNO.Text, "设计评价", "项目基础信息", _
                                                        ReportTypeName, _
                                                            "修改", _
                                                               "修改", LoginName, StartTime, _
                                               Format(Now(), "yyyy-MM-dd HH:mm:ss"), Department)
                ' Only the descriptive columns are rewritten. ItemNo, CreatTime, the status and
                ' flow columns, the DataAddnew columns and the detection unit columns keep the
                ' values set at insert. The row is matched on itemid and LicenseNumber, and
                ' global_sql is appended verbatim after that condition.
                Dim sqlupdate As String = "update SJSH_YSJC_ProjectArchives  set ItemName = '" & _
                   EscapeSqlText(TextBox_ItemName.Text) & "',ItemDescribe = '" & _
                   EscapeSqlText(TextBox_ItemDescribe.Text) & "',ItemAddress = '" & _
                   EscapeSqlText(TextBox_ItemAddress.Text) & "',UseFunction = '" & _
                   EscapeSqlText(TextBox_UseFunction.Text) & "',ProjctNature = '" & _
                   EscapeSqlText(TextBox_ProjctNature.Text) & "',BuildNum = '" & _
                   EscapeSqlText(TextBox_BuildNum.Text) & "',GroundFloors = '" & _
                   EscapeSqlText(TextBox_GroundFloors.Text) & "',UnderGroundFloors = '" & _
                   EscapeSqlText(TextBox_UndergroundFloors.Text) & "',Rooms = '" & _
                   EscapeSqlText(TextBox_Rooms.Text) & "',AllArea = '" & _
                   EscapeSqlText(TextBox_AllArea.Text) & "',AllBuildArea = '" & _
                   EscapeSqlText(TextBox_AllBuiltArea.Text) & "',ItemStartDate = " & _
                  ItemStartDate & ",ItemEndDate = " & _
                  ItemEndDate & ",UnitConstruction = '" & _
                   EscapeSqlText(TextBox_UnitConstruction.Text) & "',UnitCAddress = '" & _
                   EscapeSqlText(TextBox_UnitCAddress.Text) & "',UnitCPName = '" & _
                   EscapeSqlText(TextBox_UnitCPName.Text) & "',UnitCPPhone = '" & _
                   EscapeSqlText(TextBox_UnitCPPhone.Text) & "',UnitCPMPhone = '" & _
                   EscapeSqlText(TextBox_UnitCPMPhone.Text) & "',UnitCEngineer = '" & _
                   EscapeSqlText(TextBox_UnitCEngineer.Text) & "',UnitCEPhone = '" & _
                    EscapeSqlText(TextBox_UnitCEPhone.Text) & "',UnitPerson = '" & _
                    EscapeSqlText(TextBox_UnitPerson.Text) & "',UnitPPhone = '" & _
                    EscapeSqlText(TextBox_UnitPPhone.Text) & "',UnitDesign = '" & _
                   EscapeSqlText(TextBox_UnitDesgin.Text) & "',UnitDAddress = '" & _
                    EscapeSqlText(TextBox_UnitDAddress.Text) & "',UnitDLevel = '" & _
                   EscapeSqlText(TextBox_UnitDLevel.Text) & "',UnitDLevelNo = '" & _
                    EscapeSqlText(TextBox_UnitDLevelNo.Text) & "',UnitDPName = '" & _
                     EscapeSqlText(TextBox_UnitDPName.Text) & "',UnitDPPhone = '" & _
                      EscapeSqlText(TextBox_UnitDPPhone.Text) & "',UnitDPMPhone = '" & _
                      EscapeSqlText(TextBox_DPMPhone.Text) & "',Item_Province = '" & _
                      EscapeSqlText(TextBox_Province.Text) & "',Item_City = '" & _
                      EscapeSqlText(TextBox_City.Text) & "',Item_District = '" & _
                      EscapeSqlText(TextBox_District.Text) & "',GPS_E = '" & _
                     EscapeSqlText(TextBox_SiteGPS_E.Text) & "',GPS_N = '" & _
                      EscapeSqlText(TextBox_SiteGPS_N.Text) & "',GPS_H = '" & _
                       EscapeSqlText(TextBox_SiteGPS_H.Text) & "',UnitDDName = '" & _
                        EscapeSqlText(TextBox_UnitDDName.Text) & "',UnitDDNo = '" & _
                         EscapeSqlText(TextBox_UnitDDNo.Text) & "',UnitDDPhone = '" & _
                          EscapeSqlText(TextBox_DDPhone.Text) & "',ProjectProfile = '" & _
                           EscapeSqlText(TextBox_ProjectProfile.Text) & "',Environment = '" & _
                            EscapeSqlText(TextBox_Environment.Text) & "',Explain = '" & _
                              EscapeSqlText(TextBox_Explain.Text) & "',Remarks = '" & _
                             EscapeSqlText(TextBox_Remarks.Text) & "',UseType = '" & _
                             EscapeSqlText(TextBox_UseType.Text) & "',UseCategory = '" & _
                             EscapeSqlText(TextBox_UseCategory.Text) & "',TestPopedom = '" & _
                             EscapeSqlText(TextBox_Department.Text) & "',UseCategoryID = '" & _
                            EscapeSqlText(TextBox_UseCategoryID.Text) & "',ApprovalStateName = '" & _
                             EscapeSqlText(TextBox_ApprovalStateName.Text) & "'  where itemid='" & _
                          EscapeSqlText(TextBox_ItemID.Text.ToString) & "' and LicenseNumber='" & _
                            EscapeSqlText(LicenseNumber) & "'" & _
                            global_sql
                ' Uses the same success test as the insert. A failure message does not stop the
                ' reset steps that follow.
                the_svc.EXE_SQL_CAL("", sqlupdate, txtMsg, txtAffectRows, sp, False, sp, Nothing, Province, DetectionUnit, LicenseNumber, sp1, True)
                If txtMsg = "执行成功！" Then
                    MsgBox("保存成功！", MsgBoxStyle.Information, "提示")
                Else
                    MsgBox("保存失败！", MsgBoxStyle.Information, "提示")
                End If
            End If
            ' Runs after either branch, including after a failure message. From here on, the form
            ' is returned to browse mode.
            ExplicitUpdate(WrapPanel_tblItem)
            ' Clearing the flag ends add or edit mode, so another Save without a fresh Edit
            ' matches neither the "1" nor the "2" branch.
            isaddoredit_1 = ""
            is_edit1(False)
            Button_IsEnable1(True)
            Label_SJSH.Visibility = Windows.Visibility.Collapsed
            ' The item tab is re-enabled and focused as the last visible step, after the edit
            ' label is hidden.
            TabItem_tblItem.IsEnabled = True
            TabItem_tblItem.Focus()
            Me.Cursor = Cursors.Arrow
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, "辽宁省防雷业务综合管理平台")
        End Try
    End Sub
    Private Sub Button_Cancel_Click(sender As Object, e As RoutedEventArgs) Handles Button_Cancel.Click
        Try
            If isaddoredit_1 = 1 Then

            ElseIf isaddoredit_1 = 2 Then

            End If

            ' Cancel resets the mode and controls in the same way Save does, but it writes nothing
            ' to the database.
            isaddoredit_1 = ""
            Button_IsEnable1(True)
            is_edit1(False)
            Label_SJSH.Visibility = Windows.Visibility.Collapsed
            ' The grid is reloaded from the database, which throws away any unsaved edits left in
            ' the form. Rows are limited to the current detection unit code plus whatever
            ' global_sql adds, with the newest CreatTime first.
            Dim sqlstr As String = "SELECT   * FROM      SJSH_YSJC_ProjectArchives where " & _
                                              "detectionunit_code='" & EscapeSqlText(DetectionUnit_Code) & _
                                              "' " & global_sql & _
                                     " order by CreatTime desc"
            basic = the_svc.EXE_SQL_CAL("", sqlstr, txtMsg, txtAffectRows, sp, False, sp, Nothing, Province, DetectionUnit, LicenseNumber, sp1, True)
            ' Binds the grid to the first table of the returned DataSet through its default view,
            ' replacing the previous source.
            ItemDataGrid.ItemsSource = basic.Tables(0).DefaultView

            ' Selects the first row, which, given the sort above, is the most recently created
            ' record.
            ItemDataGrid.SelectedIndex = 0

        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        End Try

    End Sub
#End Region

    ''' <summary>
    ''' Makes a value safe to place between single quotes in a SQL literal by doubling each quote,
    ''' so a'b becomes a''b. A Nothing input returns an empty string, so every caller can
    ''' concatenate the result without a null check.
    ''' </summary>
    Private Shared Function EscapeSqlText(ByVal value As String) As String
        If value Is Nothing Then Return ""
        Return value.Replace("'", "''")
    End Function

End Class
