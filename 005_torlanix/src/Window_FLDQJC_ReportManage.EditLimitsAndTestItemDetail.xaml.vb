' Sets which buttons are enabled on the report form and passes single test-item rows to a modal
' detail dialog through shared TestItem_ variables. The detail and add handlers copy the item text
' boxes into those variables and put defaults in place of blanks. They then open
' Window_FLDQJC_TestItemDetail and copy the values back into the boxes only when it returns True.
' After either outcome they reset every variable to Nothing. Button states depend on the Limits_
' flags, the record's status tag, and whether Label77's content equals LoginName. A completeness
' check fills blank grid cells with placeholders, stops at the first row that has no category or
' item name, and otherwise finishes by calling SyncCharge.
Imports System.Data.SqlClient
Imports C1.WPF.DateTimeEditors
Imports C1.WPF.C1Chart
Imports TXTextControl
Imports System.Windows
Imports System.Windows.Threading
Imports System.Windows.Controls
Imports System.Windows.Media.Animation
Imports C1.WPF.FlexGrid
Imports Microsoft.Win32
Imports Microsoft.VisualBasic
Imports System.Windows.Input

Partial Public Class Window_FLDQJC_ReportManage
    Inherits System.Windows.Window


    ''' <summary>
    ''' Puts the form into its editing state: save and cancel go on; find, navigation, report, log,
    ''' submit, flow-view, account and exit go off; find is collapsed and the page box becomes
    ''' read-only. Bl_IfEnAble is set to False and never changes, so every "Bl_IfEnAble And
    ''' Limits_..." expression is False. Add, edit, both save buttons, filter, all three delete
    ''' buttons and sync-files therefore end disabled whatever the Limits_ flags hold.
    ''' </summary>
    Private Sub Button_IsEnable1(ByVal Other_isenable As Boolean)
        Dim Bl_IfEnAble As Boolean = False
        Try
            button_AddNew.IsEnabled = Bl_IfEnAble And Limits_Addnew
            button_edit.IsEnabled = Bl_IfEnAble And Limits_Edit

            Button_YHSave.IsEnabled = Bl_IfEnAble And Limits_Edit
            Button_TestItemSave_M.IsEnabled = Bl_IfEnAble And Limits_Edit
            Button_Filter.IsEnabled = Bl_IfEnAble And Limits_View
            button_save.IsEnabled = True
            button_cancel.IsEnabled = True
            button_Find.IsEnabled = False
            button_first.IsEnabled = False
            Button_previous.IsEnabled = False
            button_next.IsEnabled = False
            button_last.IsEnabled = False
            button_report_xcjl.IsEnabled = False
            button_BasicInfoLog.IsEnabled = False
            Button_exit.IsEnabled = False
            button_Find.Visibility = Windows.Visibility.Collapsed

            TextBox_dq.IsReadOnly = True
            button_dele.IsEnabled = Bl_IfEnAble And Limits_Delete
            button_SYNC_Files.IsEnabled = Bl_IfEnAble And Limits_Pz
            Button_TestItem_dele_M.IsEnabled = Bl_IfEnAble And Limits_Delete
            Button_YHdele.IsEnabled = Bl_IfEnAble And Limits_Delete
            Button_Submit.IsEnabled = False
            Button_FlowView.IsEnabled = False
            Button_Account.IsEnabled = False
            '判断是否为第一页
            If TextBox_dq.Text = "1" Then
                button_first.IsEnabled = False
                Button_previous.IsEnabled = False
            End If

        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, "提示")
        End Try
    End Sub

    ''' <summary>
    ''' 判断用户是否为第一次编辑，如果是，则仅第一次编辑记录者可编辑；其他人没有删除权限
    ''' 如果第一修改者不再修改记录，而其他用户希望修改，即可修改，但此时第一记录者为共同人删除.
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub ButtonEdit_Limits()
        ' If the status text is not an integer, CInt throws before any button changes. The Catch
        ' then turns edit and delete off.
        Try
            ' Full rights need Label77's content to equal LoginName and the status tag to be 1 or
            ' any even number. Both CInt calls always run, because And and Or do not
            ' short-circuit. Example: tag 4 with a matching name takes this branch; tag 3, or tag
            ' 4 with another name, goes to Else. Tag 0 and negative even values also count as
            ' even.
            If (CInt(TextBox_CurrentStatusTag.Text) = 1 And Label77.Content = LoginName) Or (CInt(TextBox_CurrentStatusTag.Text) Mod 2 = 0 And Label77.Content = LoginName) Then
                button_dele.IsEnabled = True
                Button_TestItem_dele_M.IsEnabled = True
                Button_YHdele.IsEnabled = True
                button_edit.IsEnabled = True
                Button_YHSave.IsEnabled = True
                Button_YHAddnew.IsEnabled = True
                Button_YHCheck.IsEnabled = True
                Button_TestItemSave_M.IsEnabled = True
                Button_TestItemAdd_M.IsEnabled = True
                Button_TestItemCheck_M.IsEnabled = True
                Button_TestItemEdit_M.IsEnabled = True
                Button_YHAddnew.IsEnabled = True
                Button_YHCheck.IsEnabled = True
                Button_TestItem_SyncCharge.IsEnabled = True
            Else
                button_dele.IsEnabled = False
                Button_TestItem_dele_M.IsEnabled = False
                Button_YHdele.IsEnabled = False
                Button_YHAddnew.IsEnabled = False
                Button_YHCheck.IsEnabled = False
                button_edit.IsEnabled = False
                Button_YHSave.IsEnabled = False
                Button_TestItemSave_M.IsEnabled = True
                Button_TestItemAdd_M.IsEnabled = False
                Button_TestItemCheck_M.IsEnabled = False
                Button_TestItemEdit_M.IsEnabled = True
                Button_TestItem_SyncCharge.IsEnabled = True
            End If

        Catch ex As Exception
            button_dele.IsEnabled = False
            Button_TestItem_dele_M.IsEnabled = False
            Button_YHdele.IsEnabled = False
            button_edit.IsEnabled = False
        End Try
    End Sub

    ''' <summary>
    ''' Passes the flag straight to Is_Edit for the basic-information panel, so callers switch that
    ''' panel's editability with one argument.
    ''' </summary>
    Private Sub is_edit1(ByVal isedit1 As Boolean)
        Is_Edit(WrapPanel_BasicInfo_Main, isedit1)
    End Sub

    Private Sub Default_Save()

    End Sub


    ''' <summary>
    ''' Sends the item currently shown in the text boxes to the detail dialog for editing and, if
    ''' the dialog is confirmed, shows its results back in the same boxes.
    ''' </summary>
    Private Sub Button_TestItemDetail_T_Click(sender As Object, e As RoutedEventArgs) Handles Button_TestItemDetail_T.Click
        ' Both the item number and its second-level category are required. If either is empty, a
        ' notice is shown and no TestItem_ variable is touched.
        If TextBox_ItemId_T.Text = "" Or TextBox_ItemCategory2_T.Text = "" Then
            MsgBox("没有要编辑的数据！", MsgBoxStyle.Information, "提示")
            Return
        End If
        ' Template tag, sequence number and category are copied without a blank check. Every later
        ' field is copied only when its trimmed text is non-empty, so a box holding only spaces
        ' gets the default.
        TestItem_TemplateTag = TextBox_TemplateTag_T.Text
        TestItem_SequenceNumber = TextBox_ItemId_T.Text
        ' A blank protection grade falls back to "第三类".
        If Len(Trim(TextBox_ProtectionGrade.Text)) > 0 Then
            TestItem_ProtectionGrade = TextBox_ProtectionGrade.Text
        Else
            TestItem_ProtectionGrade = "第三类"
        End If
        TestItem_ItemCategory2 = TextBox_ItemCategory2_T.Text
        If Len(Trim(TextBox_TestItem_T.Text)) > 0 Then
            TestItem_TestItem = TextBox_TestItem_T.Text
        Else
            TestItem_TestItem = ""
        End If
        If Len(Trim(TextBox_TestStandard_T.Text)) > 0 Then
            TestItem_TestStandard = TextBox_TestStandard_T.Text
        Else
            TestItem_TestStandard = ""
        End If
        If Len(Trim(TextBox_MeasureValue_T.Text)) > 0 Then
            TestItem_MeasureValue = TextBox_MeasureValue_T.Text
        Else
            TestItem_MeasureValue = ""
        End If
        If Len(Trim(TextBox_TestItemUnit_T.Text)) > 0 Then
            TestItem_TestItemUnit = TextBox_TestItemUnit_T.Text
        Else
            TestItem_TestItemUnit = ""
        End If
        ' Blank fields fall back as follows: charge tag, charge standard, standard ID, the
        ' calculated flags and unit price become 0; environment and height become 1; charge item
        ' and charge unit become "--". Example: empty charge-unit and height boxes give "--" and
        ' 1.
        If Len(Trim(TextBox_ChargeTag_T.Text)) > 0 Then
            TestItem_ChargeTag = TextBox_ChargeTag_T.Text
        Else
            TestItem_ChargeTag = 0
        End If
        If Len(Trim(TextBox_ChargeItem_T.Text)) > 0 Then
            TestItem_ChargeItem = TextBox_ChargeItem_T.Text
        Else
            TestItem_ChargeItem = "--"
        End If
        If Len(Trim(TextBox_ChargeStandard_T.Text)) > 0 Then
            TestItem_ChargeStandard = TextBox_ChargeStandard_T.Text
        Else
            TestItem_ChargeStandard = 0
        End If
        If Len(Trim(TextBox_ChargeStandardID_T.Text)) > 0 Then
            TestItem_ChargeStandardID = TextBox_ChargeStandardID_T.Text
        Else
            TestItem_ChargeStandardID = 0
        End If
        If Len(Trim(TextBox_ChargeUnit_T.Text)) > 0 Then
            TestItem_ChargeUnit = TextBox_ChargeUnit_T.Text
        Else
            TestItem_ChargeUnit = "--"
        End If
        If Len(Trim(TextBox_IsCalculatedEnvironment_T.Text)) > 0 Then
            TestItem_IsCalculatedEnvironment = TextBox_IsCalculatedEnvironment_T.Text
        Else
            TestItem_IsCalculatedEnvironment = 0
        End If
        If Len(Trim(TextBox_ItemEnvironment_T.Text)) > 0 Then
            TestItem_ItemEnvironment = TextBox_ItemEnvironment_T.Text
        Else
            TestItem_ItemEnvironment = 1
        End If
        If Len(Trim(TextBox_IsCalculatedHeight_T.Text)) > 0 Then
            TestItem_IsCalculatedHeight = TextBox_IsCalculatedHeight_T.Text
        Else
            TestItem_IsCalculatedHeight = 0
        End If
        If Len(Trim(TextBox_TestItemHight_T.Text)) > 0 Then
            TestItem_ChargeHight = TextBox_TestItemHight_T.Text
        Else
            TestItem_ChargeHight = 1
        End If
        If Len(Trim(TextBox_ChargeUnitPrice_T.Text)) > 0 Then
            TestItem_ChargeUnitPrice = TextBox_ChargeUnitPrice_T.Text
        Else
            TestItem_ChargeUnitPrice = 0
        End If

        ' The dialog is modal, so the lines below run only after it closes. Values go in and come
        ' out through the shared TestItem_ variables, not through arguments.
        Dim win_testitemdetail As Window_FLDQJC_TestItemDetail = New Window_FLDQJC_TestItemDetail
        win_testitemdetail.ShowDialog()
        ' DialogResult is a nullable Boolean, and only an explicit True copies values back.
        ' Protection grade and template tag are not written to any box.
        If win_testitemdetail.DialogResult = True Then
            TextBox_ItemId_T.Text = TestItem_SequenceNumber
            TextBox_ItemCategory2_T.Text = TestItem_ItemCategory2
            TextBox_TestItem_T.Text = TestItem_TestItem
            TextBox_TestStandard_T.Text = TestItem_TestStandard
            TextBox_MeasureValue_T.Text = TestItem_MeasureValue
            TextBox_TestItemUnit_T.Text = TestItem_TestItemUnit
            TextBox_ChargeTag_T.Text = TestItem_ChargeTag
            TextBox_ChargeItem_T.Text = TestItem_ChargeItem
            TextBox_ChargeUnit_T.Text = TestItem_ChargeUnit
            TextBox_IsCalculatedHeight_T.Text = TestItem_IsCalculatedHeight
            TextBox_TestItemHight_T.Text = TestItem_ChargeHight
            TextBox_IsCalculatedEnvironment_T.Text = TestItem_IsCalculatedEnvironment
            TextBox_ItemEnvironment_T.Text = TestItem_ItemEnvironment
            TextBox_ChargeStandard_T.Text = TestItem_ChargeStandard
            TextBox_ChargeStandardID_T.Text = TestItem_ChargeStandardID
            TextBox_ChargeUnitPrice_T.Text = TestItem_ChargeUnitPrice
        Else
            TestItem_TemplateTag = Nothing                              '模板标识（0：模板记录；非0：检测记录
            TestItem_ProtectionGrade = Nothing                          '等级防护 第一类，第二类，第三类
            TestItem_SequenceNumber = Nothing                           '序号
            TestItem_ItemCategory2 = Nothing                            '检测类别2  主要类别有：等电位及接地，防雷检测，
            TestItem_TestItem = Nothing                                 '检测项目
            TestItem_TestStandard = Nothing                             '检测标准
            TestItem_MeasureValue = Nothing                             '实测值
            TestItem_TestItemUnit = Nothing                             '检测项目测量单位
            TestItem_ChargeTag = Nothing                                '是否收费核算 1 核算 0 不核算
            TestItem_ChargeItem = Nothing                               '收费项目
            TestItem_ChargeUnit = Nothing                               '收费项目单位
            TestItem_IsCalculatedHeight = Nothing                       '是否核算高度
            TestItem_ChargeHight = Nothing                              '普通计费高度直
            TestItem_IsCalculatedEnvironment = Nothing                  '是否核算环境
            TestItem_ItemEnvironment = Nothing                          '检测项目涉及环境
            TestItem_ChargeStandard = Nothing                           '收费标准
            TestItem_ChargeStandardID = Nothing                         '收费标准文号
            TestItem_ChargeUnitPrice = Nothing                          '收费单价
        End If
        ' Every path past the dialog clears all the shared variables, so a later open of the
        ' dialog never sees values left over from this item.
        TestItem_TemplateTag = Nothing                              '模板标识（0：模板记录；非0：检测记录
        TestItem_ProtectionGrade = Nothing                          '等级防护 第一类，第二类，第三类
        TestItem_SequenceNumber = Nothing                           '序号
        TestItem_ItemCategory2 = Nothing                            '检测类别2  主要类别有：等电位及接地，防雷检测，
        TestItem_TestItem = Nothing                                 '检测项目
        TestItem_TestStandard = Nothing                             '检测标准
        TestItem_MeasureValue = Nothing                             '实测值
        TestItem_TestItemUnit = Nothing                             '检测项目测量单位
        TestItem_ChargeTag = Nothing                                '是否收费核算 1 核算 0 不核算
        TestItem_ChargeItem = Nothing                               '收费项目
        TestItem_ChargeUnit = Nothing                               '收费项目单位
        TestItem_IsCalculatedHeight = Nothing                       '是否核算高度
        TestItem_ChargeHight = Nothing                              '普通计费高度直
        TestItem_IsCalculatedEnvironment = Nothing                  '是否核算环境
        TestItem_ItemEnvironment = Nothing                          '检测项目涉及环境
        TestItem_ChargeStandard = Nothing                           '收费标准
        TestItem_ChargeStandardID = Nothing                         '收费标准文号
        TestItem_ChargeUnitPrice = Nothing                          '收费单价


    End Sub

    ''' <summary>
    ''' The user is asked first. Answering No skips the fill loop, but SyncCharge at the end still
    ''' runs.
    ''' </summary>
    Private Sub Button_TestItemCheck_T_Click(sender As Object, e As RoutedEventArgs) Handles Button_TestItemCheck_T.Click
        If MsgBox("数据完整性检查是针对检测实测值、单位、标准等不完整的项目用: - -补全，请确定没有输入的项目是否需要补全？", MsgBoxStyle.YesNo + MsgBoxStyle.Question, "提示") = MsgBoxResult.Yes Then
            Dim dataView_Sample As DataRowView
            ' Each grid item is cast to DataRowView and written in place, so the fills land in the
            ' grid's bound rows. ToString on a DBNull cell gives an empty string, so null cells
            ' are filled just like empty ones.
            For i As Integer = 0 To TempLate_FLDQJC_DataGrid.Items.Count - 1
                dataView_Sample = Nothing
                dataView_Sample = CType(TempLate_FLDQJC_DataGrid.Items(i), DataRowView)
                ' Text columns get "--". Flag, ID, standard, count and price columns get "0".
                ' Environment and height get "1". These match the defaults the detail and add
                ' handlers use for blank boxes.
                If dataView_Sample.Item("MeasureValue").ToString = "" Then
                    dataView_Sample.Item("MeasureValue") = "--"
                End If
                If dataView_Sample.Item("TestItemUnit").ToString = "" Then
                    dataView_Sample.Item("TestItemUnit") = "--"
                End If
                If dataView_Sample.Item("TestStandard").ToString = "" Then
                    dataView_Sample.Item("TestStandard") = "--"
                End If
                If dataView_Sample.Item("ChargeTag").ToString = "" Then
                    dataView_Sample.Item("ChargeTag") = "0"
                End If
                If dataView_Sample.Item("ChargeItem").ToString = "" Then
                    dataView_Sample.Item("ChargeItem") = "--"
                End If
                If dataView_Sample.Item("ChargeStandardID").ToString = "" Then
                    dataView_Sample.Item("ChargeStandardID") = "0"
                End If
                If dataView_Sample.Item("ChargeStandard").ToString = "" Then
                    dataView_Sample.Item("ChargeStandard") = "0"
                End If
                If dataView_Sample.Item("ChargeUnit").ToString = "" Then
                    dataView_Sample.Item("ChargeUnit") = "--"
                End If
                If dataView_Sample.Item("TestItemNumber").ToString = "" Then
                    dataView_Sample.Item("TestItemNumber") = "0"
                End If
                If dataView_Sample.Item("IsCalculatedEnvironment").ToString = "" Then
                    dataView_Sample.Item("IsCalculatedEnvironment") = "0"
                End If
                If dataView_Sample.Item("ItemEnvironment").ToString = "" Then
                    dataView_Sample.Item("ItemEnvironment") = "1"
                End If
                If dataView_Sample.Item("IsCalculatedHeight").ToString = "" Then
                    dataView_Sample.Item("IsCalculatedHeight") = "0"
                End If
                If dataView_Sample.Item("TestItemHeight").ToString = "" Then
                    dataView_Sample.Item("TestItemHeight") = "1"
                End If
                If dataView_Sample.Item("ChargeUnitPrice").ToString = "" Then
                    dataView_Sample.Item("ChargeUnitPrice") = "0"
                End If
                ' Category and item name have no default. The first row missing either one ends
                ' the loop and shows that row's sequence number. Earlier rows, and this row's
                ' cells filled above, keep their fills, and SyncCharge is not reached.
                If dataView_Sample.Item("ItemCategory2").ToString = "" Then
                    MsgBox("序号为： <" & dataView_Sample.Item("SequenceNumber").ToString & "> 的检测项目类别为空，请检查完整性！", MsgBoxStyle.Information, "提示")
                    Return
                End If
                If dataView_Sample.Item("TestItem").ToString = "" Then
                    MsgBox("序号为： <" & dataView_Sample.Item("SequenceNumber").ToString & "> 的检测项目为空，请检查完整性！", MsgBoxStyle.Information, "提示")
                    Return
                End If
            Next
            ' Shown only when every row has both a category and an item name.
            MsgBox("完成性检查成功！", MsgBoxStyle.Information, "提示")
        End If
        SyncCharge()
    End Sub

    ''' <summary>
    ''' Prepares a new template item in the text boxes and opens the detail dialog in add mode.
    ''' </summary>
    Private Sub Button_TestItemAdd_T_Click(sender As Object, e As RoutedEventArgs) Handles Button_TestItemADD_T.Click
        Try
            ' The new entry is a template record (tag 0) in category "等电位连接及接地".
            TextBox_TemplateTag_T.Text = 0
            ' The new sequence number follows the grid's current item count. For example, a grid
            ' showing 5 items gives the new item sequence number 6.
            TextBox_ItemId_T.Text = TempLate_FLDQJC_DataGrid.Items.Count + 1
            TextBox_ItemCategory2_T.Text = "等电位连接及接地"
            InputTextbox_Isedit()
            TextBox_TestItem_T.Focus()
            TestItem_TemplateTag = 0                                '模板标识（0：模板记录；非0：检测记录
            ' The shared sequence number uses the same count-plus-one rule as the text box above,
            ' so both agree when the dialog opens.
            TestItem_SequenceNumber = TempLate_FLDQJC_DataGrid.Items.Count + 1                             '序号
            ' The remaining fields come from the text boxes with the same blank-to-default rules
            ' as the detail handler. Whatever those boxes still hold is what the dialog starts
            ' with.
            If Len(Trim(TextBox_ProtectionGrade.Text)) > 0 Then
                TestItem_ProtectionGrade = TextBox_ProtectionGrade.Text
            Else
                TestItem_ProtectionGrade = "第三类"
            End If
            TestItem_ItemCategory2 = "等电位连接及接地"                                '检测类别2  主要类别有：等电位及接地，防雷检测，
            If Len(Trim(TextBox_TestItem_T.Text)) > 0 Then
                TestItem_TestItem = TextBox_TestItem_T.Text
            Else
                TestItem_TestItem = ""
            End If                               '检测项目
            If Len(Trim(TextBox_TestStandard_T.Text)) > 0 Then
                TestItem_TestStandard = TextBox_TestStandard_T.Text
            Else
                TestItem_TestStandard = ""
            End If           '检测标准
            If Len(Trim(TextBox_MeasureValue_T.Text)) > 0 Then
                TestItem_MeasureValue = TextBox_MeasureValue_T.Text
            Else
                TestItem_MeasureValue = ""
            End If           '实测值
            If Len(Trim(TextBox_TestItemUnit_T.Text)) > 0 Then
                TestItem_TestItemUnit = TextBox_TestItemUnit_T.Text
            Else
                TestItem_TestItemUnit = ""
            End If           '检测项目测量单位

            If Len(Trim(TextBox_ChargeTag_T.Text)) > 0 Then
                TestItem_ChargeTag = TextBox_ChargeTag_T.Text
            Else
                TestItem_ChargeTag = 0
            End If                              '是否收费核算 1 核算 0 不核算
            If Len(Trim(TextBox_ChargeItem_T.Text)) > 0 Then
                TestItem_ChargeItem = TextBox_ChargeItem_T.Text
            Else
                TestItem_ChargeItem = "--"
            End If                              '收费项目
            If Len(Trim(TextBox_ChargeStandard_T.Text)) > 0 Then
                TestItem_ChargeStandard = TextBox_ChargeStandard_T.Text
            Else
                TestItem_ChargeStandard = 0
            End If                   '收费标准
            If Len(Trim(TextBox_ChargeStandardID_T.Text)) > 0 Then
                TestItem_ChargeStandardID = TextBox_ChargeStandardID_T.Text
            Else
                TestItem_ChargeStandardID = 0
            End If
            If Len(Trim(TextBox_ChargeUnit_T.Text)) > 0 Then
                TestItem_ChargeUnit = TextBox_ChargeUnit_T.Text
            Else
                TestItem_ChargeUnit = "--"
            End If                              '收费项目单位
            If Len(Trim(TextBox_IsCalculatedEnvironment_T.Text)) > 0 Then
                TestItem_IsCalculatedEnvironment = TextBox_IsCalculatedEnvironment_T.Text
            Else
                TestItem_IsCalculatedEnvironment = 0
            End If                  '是否核算环境
            If Len(Trim(TextBox_ItemEnvironment_T.Text)) > 0 Then
                TestItem_ItemEnvironment = TextBox_ItemEnvironment_T.Text
            Else
                TestItem_ItemEnvironment = 1
            End If                         '检测项目涉及环境
            If Len(Trim(TextBox_IsCalculatedHeight_T.Text)) > 0 Then
                TestItem_IsCalculatedHeight = TextBox_IsCalculatedHeight_T.Text
            Else
                TestItem_IsCalculatedHeight = 0
            End If                       '是否核算高度
            If Len(Trim(TextBox_TestItemHight_T.Text)) > 0 Then
                TestItem_ChargeHight = TextBox_TestItemHight_T.Text
            Else
                TestItem_ChargeHight = 1
            End If                               '普通计费高度直
            If Len(Trim(TextBox_ChargeUnitPrice_T.Text)) > 0 Then
                TestItem_ChargeUnitPrice = TextBox_ChargeUnitPrice_T.Text
            Else
                TestItem_ChargeUnitPrice = 0
            End If

            ' "添加" marks the shared state as an add before the dialog opens. The detail handler
            ' does not assign this variable.
            TestItem_AddorEdit = "添加"                         '编辑检测项目条目
            Dim win_testitemdetail As Window_FLDQJC_TestItemDetail = New Window_FLDQJC_TestItemDetail
            win_testitemdetail.ShowDialog()

            ' On True the dialog's values go into the text boxes only; no grid row is added or
            ' changed here.
            If win_testitemdetail.DialogResult = True Then

                TextBox_ItemId_T.Text = TestItem_SequenceNumber
                TextBox_ItemCategory2_T.Text = TestItem_ItemCategory2
                TextBox_TestItem_T.Text = TestItem_TestItem
                TextBox_TestStandard_T.Text = TestItem_TestStandard
                TextBox_MeasureValue_T.Text = TestItem_MeasureValue
                TextBox_TestItemUnit_T.Text = TestItem_TestItemUnit
                TextBox_ChargeTag_T.Text = TestItem_ChargeTag
                TextBox_ChargeItem_T.Text = TestItem_ChargeItem
                TextBox_ChargeUnit_T.Text = TestItem_ChargeUnit
                TextBox_IsCalculatedHeight_T.Text = TestItem_IsCalculatedHeight
                TextBox_TestItemHight_T.Text = TestItem_ChargeHight
                TextBox_IsCalculatedEnvironment_T.Text = TestItem_IsCalculatedEnvironment
                TextBox_ItemEnvironment_T.Text = TestItem_ItemEnvironment
                TextBox_ChargeStandard_T.Text = TestItem_ChargeStandard
                TextBox_ChargeStandardID_T.Text = TestItem_ChargeStandardID
                TextBox_ChargeUnitPrice_T.Text = TestItem_ChargeUnitPrice
            Else
                ' The add puts no row in the grid, so cancel deletes the selected row only while it
                ' is a new row still being added (IsNew); an existing or no selection is left as is.
                If TypeOf TempLate_FLDQJC_DataGrid.SelectedItem Is DataRowView AndAlso CType(TempLate_FLDQJC_DataGrid.SelectedItem, DataRowView).IsNew Then CType(TempLate_FLDQJC_DataGrid.SelectedItem, DataRowView).Delete()
            End If
            ' Cleared after both outcomes so the next dialog open starts only from what its caller
            ' sets.
            TestItem_TemplateTag = Nothing                              '模板标识（0：模板记录；非0：检测记录
            TestItem_ProtectionGrade = Nothing                          '等级防护 第一类，第二类，第三类
            TestItem_SequenceNumber = Nothing                           '序号
            TestItem_ItemCategory2 = Nothing                            '检测类别2  主要类别有：等电位及接地，防雷检测，
            TestItem_TestItem = Nothing                                 '检测项目
            TestItem_TestStandard = Nothing                             '检测标准
            TestItem_MeasureValue = Nothing                             '实测值
            TestItem_TestItemUnit = Nothing                             '检测项目测量单位
            TestItem_ChargeTag = Nothing                                '是否收费核算 1 核算 0 不核算
            TestItem_ChargeItem = Nothing                               '收费项目
            TestItem_ChargeUnit = Nothing                               '收费项目单位
            TestItem_IsCalculatedHeight = Nothing                       '是否核算高度
            TestItem_ChargeHight = Nothing                              '普通计费高度直
            TestItem_IsCalculatedEnvironment = Nothing                  '是否核算环境
            TestItem_ItemEnvironment = Nothing                          '检测项目涉及环境
            TestItem_ChargeStandard = Nothing                           '收费标准
            TestItem_ChargeStandardID = Nothing                         '收费标准文号
            TestItem_ChargeUnitPrice = Nothing                          '收费单价

        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        End Try
    End Sub


End Class
