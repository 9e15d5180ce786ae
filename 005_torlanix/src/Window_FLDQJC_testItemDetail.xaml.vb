Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Input
Imports System.Windows.Media
Imports System.Data
Imports System.Text.RegularExpressions
Imports System.Windows.Media.Animation


''' <summary>
''' Edit dialog for one test item of a periodic inspection report. On load it copies the shared
''' TestItem_ values into its controls. Each drop-down fetches its list when it opens and copies the
''' chosen text into the matching text box when it closes. Choosing a charge item looks up its fee
''' row and fills the charge fields. Button_OK checks the required fields, writes every value back
''' to the TestItem_ values and closes with DialogResult True, so the caller must open it with
''' ShowDialog.
''' </summary>
Public Class Window_FLDQJC_TestItemDetail
    ''' <summary>
    ''' Holds the table from the most recent query; each drop-down and charge lookup replaces it, so
    ''' no handler can rely on a table loaded by another.
    ''' </summary>
    Dim dt As DataTable = Nothing
    ''' <summary>
    ''' Result set from the_svc, recreated before each query and read only through Tables(0).
    ''' </summary>
    Dim DaSet As DataSet

    ''' <summary>
    ''' Status text from the last EXE_SQL_CAL call; after each call it is compared with the success
    ''' message to decide between showing results and showing an error box.
    ''' </summary>
    Dim txtMsg As String = ""
    Dim txtAffectRows As Integer = 0  '返回影响的行数
    ''' <summary>
    ''' Built once on load from ConntionString_SQL; the queries in this window all go through
    ''' the_svc instead.
    ''' </summary>
    Dim cdo As Class_DataOpt

    ''' <summary>
    ''' Template table that the list queries read, chosen in the Loaded handler from ReportType; the
    ''' drop-downs depend on Loaded having set it first.
    ''' </summary>
    Dim TableName As String
    Dim rule As New Regex("^[0-9]*[1-9][0-9]*$")  '判断数字的正则表达式

    Dim str_ChargeitemID As String

    ''' <summary>
    ''' Service object that runs every SQL statement in this window through EXE_SQL_CAL.
    ''' </summary>
    Dim the_svc As New torlanix.SVC.Service1()
    ''' <summary>
    ''' Passed on every EXE_SQL_CAL call together with sp1 and is never changed here.
    ''' </summary>
    Dim sp As Boolean = True

    ''' <summary>
    ''' Last SQL text built; each handler overwrites it before its call.
    ''' </summary>
    Dim sql As String = ""

    Private Sub Window_FLDQJC_TestItemDetail_Loaded(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles Me.Loaded
        Try

            ' Hands the window to ZT_Style before any control is set up.
            StyleValue = Me
            Call ZT_Style(StyleValue)

            '【1】窗口背景，透明度0~1
            '透明度最小就是0，最大为1
            Me.border_main.Opacity = 1

            '窗体的圆角度和内边距
            Me.border_main.CornerRadius = New CornerRadius(3)
            Me.border_main.Margin = New Thickness(1)
            Me.border_main.BorderThickness = New Thickness(1)  '显示边框

            Dim Dse1 As New System.Windows.Media.Effects.DropShadowEffect    '设置投影
            ' The string values are converted to numbers on assignment; a white shadow with depth
            ' 0 and direction 0 draws an even glow all around the border rather than a drop to one
            ' side.
            Dse1.BlurRadius = "5"       '投影的模糊的半径
            Dse1.Color = Color.FromArgb(255, 255, 255, 255)        '投影的颜色
            Dse1.Direction = "0" '投影的方向：写入带负号的数时，将变为逆时针方向角度
            Dse1.ShadowDepth = "0"  '阴影的深度
            Me.border_main.Effect = Dse1   '匹配阴影

            '【3】创建窗体内部的标题栏
            ''创建窗体内部的标题栏 
            Call CreateWindowTitleBar1(Me, Me.grid_main, Nothing, Nothing, "", 0, 2, Nothing, Nothing, "0", 60, "编辑详细", Nothing, "0")
            ' Set after the title bar is built, which fixes the dialog width at 500.
            Me.Width = 500

            Me.Cursor = Cursors.Wait

            ' The wait cursor set above is restored at the end of the Try or in the Catch, so an
            ' error during loading never leaves it spinning.
            cdo = New Class_DataOpt(ConntionString_SQL)

            ' Picks the template table for the report type; any value not listed falls back to the
            ' same table as the first case.
            Select Case ReportType
                Case "建（构）筑物"
                    TableName = "TempLate_FLDQJC_JZW"
                Case "电子信息系统"
                    TableName = "TempLate_FLDQJC_JSJ"
                Case "银行营业网点"
                    TableName = "TempLate_FLDQJC_CXS"
                Case "汽车加油站"
                    TableName = "TempLate_FLDQJC_JYZ"
                Case "汽车加气站"
                    TableName = "TempLate_FLDQJC_JQZ"
                Case "贮气站"
                    TableName = "TempLate_FLDQJC_CQZ"
                Case "石油库罐区"
                    TableName = "TempLate_FLDQJC_YK_GQ"
                Case "石油库装卸区"
                    TableName = "TempLate_FLDQJC_YK_ZXQ"
                Case "危险化学品运输车"
                    TableName = "TempLate_FLDQJC_YGC"
                Case "风力发电站"
                    TableName = "TempLate_FLDQJC_FLFDZ"
                Case "通信基站"
                    TableName = "TempLate_FLDQJC_TXJZ"
                Case "其它场所"
                    TableName = "TempLate_FLDQJC_GK"
                Case Else
                    TableName = "TempLate_FLDQJC_JZW"
            End Select

            ' Setting each Text fires that control's TextChanged handler, so the order of the
            ' lines below matters.
            TextBox_SequenceNumber.Text = TestItem_SequenceNumber
            TextBox_ItemCategory2.Text = TestItem_ItemCategory2
            TextBox_TestItem.Text = TestItem_TestItem
            TextBox_TestStandard.Text = TestItem_TestStandard
            TextBox_MeasureValue.Text = TestItem_MeasureValue
            TextBox_TestItemUnit.Text = TestItem_TestItemUnit

            If TestItem_ChargeTag = 1 Then
                CheckBox_ChargeTag.IsChecked = True
            Else
                CheckBox_ChargeTag.IsChecked = False
            End If

            ' This assignment fires TextBox_ChargeItem_TextChanged. If a standard row matches,
            ' that handler overwrites the charge unit, ID, fee, height, environment flags and
            ' TestItem_ChargeItem. The lines that follow then put the saved values back, so the
            ' saved values win for every field except TestItem_ChargeItem.
            TextBox_ChargeItem.Text = TestItem_ChargeItem
            TextBox_ChargeStandard.Text = TestItem_ChargeStandard
            TextBox_ChargeStandardID.Text = TestItem_ChargeStandardID
            TextBox_ChargeUnit.Text = TestItem_ChargeUnit

            ' The height box is enabled only when the saved flag is 1. For non-template items the
            ' TemplateTag branch below enables it again either way.
            If TestItem_IsCalculatedHeight = 1 Then
                CheckBox_IsCalculatedHeight.IsChecked = True
                CheckBox_IsCalculatedHeight.IsEnabled = True
            Else
                CheckBox_IsCalculatedHeight.IsChecked = False
                CheckBox_IsCalculatedHeight.IsEnabled = False
            End If

            ' An empty saved height is shown as 1, the default also used in Button_OK and in the
            ' charge lookup.
            If Len(TestItem_ChargeHight) = 0 Then
                TextBox_Hight.Text = 1
            Else
                TextBox_Hight.Text = TestItem_ChargeHight
            End If

            If TestItem_IsCalculatedEnvironment = 1 Then
                CheckBox_IsCalculatedEnvironment.IsChecked = True
                CheckBox_IsCalculatedEnvironment.IsEnabled = True
            Else
                CheckBox_IsCalculatedEnvironment.IsChecked = False
                CheckBox_IsCalculatedEnvironment.IsEnabled = False
            End If

            TextBox_ItemEnvironment.Text = TestItem_ItemEnvironment
            TextBox_ChargeUnitPrice.Text = TestItem_ChargeUnitPrice

            ' Only 1 and 2 select a radio button; any other value leaves both buttons as the XAML
            ' sets them, while TextBox_ItemEnvironment still shows the raw value.
            Select Case TestItem_ItemEnvironment
                Case 1
                    RadioButton_ItemEnvironment1.IsChecked = True
                    RadioButton_ItemEnvironment2.IsChecked = False

                Case 2
                    RadioButton_ItemEnvironment1.IsChecked = False
                    RadioButton_ItemEnvironment2.IsChecked = True

            End Select

            '【4】如果是有模板的，则不可以编辑，如果用户想修改，则需要选择“修改检测项目”，如果是新添加的检测项目，则可以自主编辑
            If TestItem_TemplateTag = 0 Then
                TextBox_SequenceNumber.IsReadOnly = False
                ComboBox_SequenceNumber.IsEnabled = True

                TextBox_ItemCategory2.IsReadOnly = False
                ComboBox_ItemCategory2.IsEnabled = True

                TextBox_TestItem.IsReadOnly = False
                ComboBox_TestItem.IsEnabled = True

                TextBox_TestItemUnit.IsReadOnly = False
                ComboBox_TestItemUnit.IsEnabled = True

                ComboBox_ChargeItem.IsEnabled = True

                CheckBox_IsCalculatedEnvironment.IsEnabled = True
                CheckBox_IsCalculatedHeight.IsEnabled = True

            Else
                TextBox_SequenceNumber.IsReadOnly = True
                ComboBox_SequenceNumber.IsEnabled = False

                TextBox_ItemCategory2.IsReadOnly = True
                ComboBox_ItemCategory2.IsEnabled = False

                TextBox_TestItem.IsReadOnly = True
                ComboBox_TestItem.IsEnabled = False

                TextBox_TestItemUnit.IsReadOnly = True
                ComboBox_TestItemUnit.IsEnabled = False

                CheckBox_ChargeTag.IsEnabled = False

                ComboBox_ChargeItem.IsEnabled = False

                CheckBox_IsCalculatedEnvironment.IsEnabled = False
                CheckBox_IsCalculatedHeight.IsEnabled = False

            End If


            ''计费项目，如果单位符号是欧姆，则可以计费，选择计费项目，弹出下拉子窗体，参照原来的V1版本的方法
            Select Case TextBox_TestItemUnit.Text
                Case "Ω", "mΩ", "MΩ"
                    CheckBox_ChargeTag.IsChecked = True

                    ' "--" is the placeholder written by the Unchecked handler; clearing it fires
                    ' TextChanged and reopens the charge picker even on a locked template item.
                    If TextBox_ChargeItem.Text = "--" Then
                        TextBox_ChargeItem.Text = ""
                    End If

                    If TextBox_ChargeItem.Text = "" Then
                        ComboBox_ChargeItem.IsEnabled = True
                    End If

                Case Else
                    CheckBox_ChargeTag.IsChecked = False

            End Select

            Me.Cursor = Cursors.Arrow

        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, vbCritical + vbOKOnly, "提 示")
        End Try
    End Sub


    ''' <summary>
    ''' Copies the picked value into the text box only when the combo text is not blank; closing the
    ''' list without a choice leaves the text box unchanged.
    ''' </summary>
    Private Sub ComboBox_SequenceNumber_DropDownClosed(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBox_SequenceNumber.DropDownClosed
        If Len(Trim(ComboBox_SequenceNumber.Text)) > 0 Then
            TextBox_SequenceNumber.Text = ComboBox_SequenceNumber.Text
            TextBox_SequenceNumber.Focus()
        End If
    End Sub

    ''' <summary>
    ''' Reloads the list on every open, so values added to the table since the last open appear.
    ''' </summary>
    Private Sub ComboBox_SequenceNumber_DropDownOpened(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBox_SequenceNumber.DropDownOpened
        Try
            Me.Cursor = Cursors.Wait

            DaSet = Nothing
            DaSet = New DataSet

            ' "where 1=1" lets global_sql be appended as extra conditions. Grouping keeps one row
            ' per distinct value, and ordering by min(ID) lists values by first appearance: IDs
            ' 1=A, 2=B, 3=A give A (b=1), then B (b=2).
            sql = "SELECT SequenceNumber, min(ID) AS b FROM " & TableName & " where 1=1" & global_sql & " GROUP BY SequenceNumber ORDER BY b"
            DaSet = the_svc.EXE_SQL_CAL("", sql, txtMsg, txtAffectRows, sp, False, True, Nothing, Province, DetectionUnit, LicenseNumber, sp1, True)

            If txtMsg = "执行成功！" Then
                dt = DaSet.Tables(0)
                ' With zero rows the combo keeps whatever ItemsSource it already had.
                If dt.Rows.Count > 0 Then
                    ' Binds to this query's own table view; the next query assigns a new table to
                    ' dt, so this list is not replaced.
                    Me.ComboBox_SequenceNumber.ItemsSource = dt.DefaultView
                    Me.ComboBox_SequenceNumber.DisplayMemberPath = "SequenceNumber"
                End If
            Else
                MsgBox("错误：" & txtMsg, vbCritical + vbOKOnly, "提示")
            End If

            Me.Cursor = Cursors.Arrow
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, vbCritical + vbOKOnly, "提 示")
        End Try
    End Sub

    Private Sub ComboBox_ItemCategory2_DropDownClosed(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBox_ItemCategory2.DropDownClosed
        If Len(Trim(ComboBox_ItemCategory2.Text)) > 0 Then
            TextBox_ItemCategory2.Text = ComboBox_ItemCategory2.Text
            TextBox_ItemCategory2.Focus()
        End If
    End Sub

    ''' <summary>
    ''' Same pattern as the sequence number list, grouped on ItemCategory2.
    ''' </summary>
    Private Sub ComboBox_ItemCategory2_DropDownOpened(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBox_ItemCategory2.DropDownOpened
        Try
            '返回查询内容
            Me.Cursor = Cursors.Wait

            DaSet = Nothing
            DaSet = New DataSet
            sql = "SELECT ItemCategory2, min(ID) AS b FROM " & TableName & " where 1=1" & global_sql & " GROUP BY ItemCategory2 ORDER BY b"
            DaSet = the_svc.EXE_SQL_CAL("", sql, txtMsg, txtAffectRows, sp, False, True, Nothing, Province, DetectionUnit, LicenseNumber, sp1, True)

            If txtMsg = "执行成功！" Then
                dt = DaSet.Tables(0)
                If dt.Rows.Count > 0 Then
                    Me.ComboBox_ItemCategory2.ItemsSource = dt.DefaultView
                    Me.ComboBox_ItemCategory2.DisplayMemberPath = "ItemCategory2"
                End If
            Else
                MsgBox("错误：" & txtMsg, vbCritical + vbOKOnly, "提示")
            End If

            Me.Cursor = Cursors.Arrow
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, vbCritical + vbOKOnly, "提 示")
        End Try
    End Sub

    Private Sub ComboBox_TestItem_DropDownClosed(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBox_TestItem.DropDownClosed
        If Len(Trim(ComboBox_TestItem.Text)) > 0 Then
            TextBox_TestItem.Text = ComboBox_TestItem.Text
            TextBox_TestItem.Focus()
        End If
    End Sub

    ''' <summary>
    ''' Same pattern, listing distinct TestItem values.
    ''' </summary>
    Private Sub ComboBox_TestItem_DropDownOpened(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBox_TestItem.DropDownOpened
        Try
            '返回查询内容
            Me.Cursor = Cursors.Wait

            DaSet = Nothing
            DaSet = New DataSet
            sql = "SELECT TestItem, min(ID) AS b FROM " & TableName & " where 1=1" & global_sql & " GROUP BY TestItem ORDER BY b"
            DaSet = the_svc.EXE_SQL_CAL("", sql, txtMsg, txtAffectRows, sp, False, True, Nothing, Province, DetectionUnit, LicenseNumber, sp1, True)

            If txtMsg = "执行成功！" Then
                dt = DaSet.Tables(0)
                If dt.Rows.Count > 0 Then
                    Me.ComboBox_TestItem.ItemsSource = dt.DefaultView
                    Me.ComboBox_TestItem.DisplayMemberPath = "TestItem"
                End If
            Else
                MsgBox("错误：" & txtMsg, vbCritical + vbOKOnly, "提示")
            End If

            Me.Cursor = Cursors.Arrow
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, vbCritical + vbOKOnly, "提 示")
        End Try
    End Sub

    Private Sub ComboBox_TestStandard_DropDownClosed(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBox_TestStandard.DropDownClosed
        If Len(Trim(ComboBox_TestStandard.Text)) > 0 Then
            TextBox_TestStandard.Text = ComboBox_TestStandard.Text
            TextBox_TestStandard.Focus()
        End If
    End Sub

    ''' <summary>
    ''' Same pattern, listing distinct TestStandard values.
    ''' </summary>
    Private Sub ComboBox_TestStandard_DropDownOpened(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBox_TestStandard.DropDownOpened
        Try
            '返回查询内容
            Me.Cursor = Cursors.Wait

            DaSet = Nothing
            DaSet = New DataSet
            sql = "SELECT TestStandard, min(ID) AS b FROM " & TableName & " where 1=1" & global_sql & " GROUP BY TestStandard ORDER BY b"
            DaSet = the_svc.EXE_SQL_CAL("", sql, txtMsg, txtAffectRows, sp, False, True, Nothing, Province, DetectionUnit, LicenseNumber, sp1, True)

            If txtMsg = "执行成功！" Then
                dt = DaSet.Tables(0)
                If dt.Rows.Count > 0 Then
                    Me.ComboBox_TestStandard.ItemsSource = dt.DefaultView
                    Me.ComboBox_TestStandard.DisplayMemberPath = "TestStandard"
                End If
            Else
                MsgBox("错误：" & txtMsg, vbCritical + vbOKOnly, "提示")
            End If

            Me.Cursor = Cursors.Arrow
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, vbCritical + vbOKOnly, "提 示")
        End Try
    End Sub

    ''' <summary>
    ''' After copying the unit, an ohm unit marks the item as chargeable. The prompt appears and
    ''' clearing TextBox_ChargeItem fires the charge lookup with an empty type. Any other unit
    ''' unchecks the tag, which resets the charge fields through the Unchecked handler.
    ''' </summary>
    Private Sub ComboBox_TestItemUnit_DropDownClosed(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBox_TestItemUnit.DropDownClosed
        If Len(Trim(ComboBox_TestItemUnit.Text)) > 0 Then
            TextBox_TestItemUnit.Text = ComboBox_TestItemUnit.Text

            '【这里注意，如果是计费项目，单位是欧姆，则需要标记ChargeTag为1,1）计费-ChargeTag：1=计费；0=不计数】
            Select Case TextBox_TestItemUnit.Text
                Case "Ω", "mΩ", "MΩ"
                    CheckBox_ChargeTag.IsChecked = True

                    MsgBox("该项目是计费项目，请在下面选择对应的收费标准项目！", vbInformation + vbOKOnly, "提示")

                    TextBox_ChargeItem.Text = ""
                    TextBox_ChargeItem.Focus()
                Case Else
                    CheckBox_ChargeTag.IsChecked = False

            End Select

        End If
    End Sub

    ''' <summary>
    ''' Same pattern, listing distinct TestItemUnit values.
    ''' </summary>
    Private Sub ComboBox_TestItemUnit_DropDownOpened(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBox_TestItemUnit.DropDownOpened
        Try
            '返回查询内容
            Me.Cursor = Cursors.Wait

            DaSet = Nothing
            DaSet = New DataSet
            sql = "SELECT TestItemUnit, min(ID) AS b FROM " & TableName & " where 1=1" & global_sql & " GROUP BY TestItemUnit ORDER BY b"
            DaSet = the_svc.EXE_SQL_CAL("", sql, txtMsg, txtAffectRows, sp, False, True, Nothing, Province, DetectionUnit, LicenseNumber, sp1, True)

            If txtMsg = "执行成功！" Then
                dt = DaSet.Tables(0)
                If dt.Rows.Count > 0 Then
                    Me.ComboBox_TestItemUnit.ItemsSource = dt.DefaultView
                    Me.ComboBox_TestItemUnit.DisplayMemberPath = "TestItemUnit"
                End If
            Else
                MsgBox("错误：" & txtMsg, vbCritical + vbOKOnly, "提示")
            End If

            Me.Cursor = Cursors.Arrow
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, vbCritical + vbOKOnly, "提 示")
        End Try
    End Sub

    ''' <summary>
    ''' Unlike the other pickers this appends rather than replaces: a text box holding "12" plus a
    ''' picked "x" becomes "12x". Picking twice therefore adds the value twice.
    ''' </summary>
    Private Sub ComboBox_MeasureValue_DropDownClosed(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBox_MeasureValue.DropDownClosed
        If Len(Trim(ComboBox_MeasureValue.Text)) > 0 Then
            TextBox_MeasureValue.Text = TextBox_MeasureValue.Text & ComboBox_MeasureValue.Text
            TextBox_MeasureValue.Focus()
        End If
    End Sub


    Private Sub ComboBox_ChargeItem_DropDownClosed(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBox_ChargeItem.DropDownClosed
        If Len(Trim(ComboBox_ChargeItem.Text)) > 0 Then
            TextBox_ChargeItem.Text = ComboBox_ChargeItem.Text
            TextBox_ChargeItem.Focus()
        End If
    End Sub

    ''' <summary>
    ''' Lists charge standards whose BusinessType contains the fixed text, in ID order; the chosen
    ''' ChargeItemType is then resolved to a full row by TextBox_ChargeItem_TextChanged.
    ''' </summary>
    Private Sub ComboBox_ChargeItem_DropDownOpened(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBox_ChargeItem.DropDownOpened
        Try
            '返回查询内容
            Me.Cursor = Cursors.Wait
            DaSet = Nothing
            DaSet = New DataSet

            sql = "SELECT ChargeItemType, ID FROM DD_ChargeStandard where BusinessType like '%定期检测%' " & global_sql & " ORDER BY ID"
            DaSet = the_svc.EXE_SQL_CAL("", sql, txtMsg, txtAffectRows, sp, False, True, Nothing, Province, DetectionUnit, LicenseNumber, sp1, True)

            If txtMsg = "执行成功！" Then
                dt = DaSet.Tables(0)
                If dt.Rows.Count > 0 Then
                    Me.ComboBox_ChargeItem.ItemsSource = dt.DefaultView
                    Me.ComboBox_ChargeItem.DisplayMemberPath = "ChargeItemType"
                End If
            Else
                MsgBox("错误：" & txtMsg, vbCritical + vbOKOnly, "提示")
            End If

            Me.Cursor = Cursors.Arrow
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, vbCritical + vbOKOnly, "提 示")
        End Try
    End Sub

    ''' <summary>
    ''' Runs on every edit of the charge item text, whether typed, picked or set in code, and
    ''' queries once per change. When no row matches, none of the fields below are touched.
    ''' </summary>
    Private Sub TextBox_ChargeItem_TextChanged(ByVal sender As Object, ByVal e As System.Windows.Controls.TextChangedEventArgs) Handles TextBox_ChargeItem.TextChanged
        Try
            Me.Cursor = Cursors.Wait
            DaSet = Nothing
            DaSet = New DataSet

            ' Doubling single quotes keeps the typed text inside its string literal: a'b is sent
            ' as a''b. Only the first matching row is used.
            sql = "SELECT * FROM DD_ChargeStandard where ChargeItemType='" & Replace(TextBox_ChargeItem.Text, "'", "''") & "' and LicenseNumber='" & Replace(LicenseNumber, "'", "''") & "'" & global_sql
            DaSet = the_svc.EXE_SQL_CAL("", sql, txtMsg, txtAffectRows, sp, False, True, Nothing, Province, DetectionUnit, LicenseNumber, sp1, True)

            If txtMsg = "执行成功！" Then
                dt = DaSet.Tables(0)
                If dt.Rows.Count > 0 Then
                    ' The stored charge item name comes from the row's ChargeItem column, not from
                    ' the text box, and Button_OK writes back this value.
                    TestItem_ChargeItem = dt.Rows(0)("ChargeItem")    '真正的收费项目名称，需要增加检测器具数量
                    TextBox_ChargeUnit.Text = dt.Rows(0)("ChargeUnit")  '计量单位
                    TextBox_ChargeStandardID.Text = dt.Rows(0)("ID")    '在收费标准表中的ID标识符   

                    If dt.Rows(0)("IsCalculatedEnvironment") = 1 Then
                        CheckBox_IsCalculatedEnvironment.IsChecked = True
                        CheckBox_IsCalculatedEnvironment.IsEnabled = True
                    Else
                        CheckBox_IsCalculatedEnvironment.IsChecked = False
                        CheckBox_IsCalculatedEnvironment.IsEnabled = False
                    End If

                    ' A newly chosen standard resets the environment factor and the height to 1,
                    ' even when the row's flags enable them.
                    TextBox_ItemEnvironment.Text = 1

                    If dt.Rows(0)("IsCalculatedHeight") = 1 Then
                        CheckBox_IsCalculatedHeight.IsChecked = True
                        CheckBox_IsCalculatedHeight.IsEnabled = True
                    Else
                        CheckBox_IsCalculatedHeight.IsChecked = False
                        CheckBox_IsCalculatedHeight.IsEnabled = False
                    End If

                    TextBox_Hight.Text = "1"

                    ' The protection grade selects which fee column applies. The same fee fills
                    ' both the charge standard and the unit price, and any grade other than the
                    ' three listed uses the third-kind fee.
                    Select Case TestItem_ProtectionGrade
                        Case "第一类"
                            TextBox_ChargeStandard.Text = dt.Rows(0)("FeeScale_FirstKind")
                            TextBox_ChargeUnitPrice.Text = dt.Rows(0)("FeeScale_FirstKind")

                        Case "第二类"
                            TextBox_ChargeStandard.Text = dt.Rows(0)("FeeScale_SecondKind")
                            TextBox_ChargeUnitPrice.Text = dt.Rows(0)("FeeScale_SecondKind")

                        Case "第三类"
                            TextBox_ChargeStandard.Text = dt.Rows(0)("FeeScale_ThirdKind")
                            TextBox_ChargeUnitPrice.Text = dt.Rows(0)("FeeScale_ThirdKind")

                        Case Else
                            TextBox_ChargeStandard.Text = dt.Rows(0)("FeeScale_ThirdKind")
                            TextBox_ChargeUnitPrice.Text = dt.Rows(0)("FeeScale_ThirdKind")

                    End Select

                End If
            Else
                MsgBox("提取相应的收费信息出现错误：" & txtMsg, vbCritical + vbOKOnly, "提示")
            End If

            Me.Cursor = Cursors.Arrow
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, vbCritical + vbOKOnly, "提 示")
        End Try
    End Sub

    Private Sub CheckBox_ChargeTag_Checked(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs) Handles CheckBox_ChargeTag.Checked

    End Sub

    ''' <summary>
    ''' Unchecking the charge tag resets every charge field to its no-charge state: "--" text, 0
    ''' fees and ID, and factors of 1. Setting "--" also fires the charge lookup.
    ''' </summary>
    Private Sub CheckBox_ChargeTag_Unchecked(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs) Handles CheckBox_ChargeTag.Unchecked
        TextBox_ChargeItem.Text = "--"
        TextBox_ChargeStandard.Text = 0
        TextBox_ChargeStandardID.Text = 0

        TextBox_ChargeUnit.Text = "--"

        CheckBox_IsCalculatedEnvironment.IsChecked = False
        TextBox_ItemEnvironment.Text = 1

        CheckBox_IsCalculatedHeight.IsChecked = False
        TextBox_Hight.Text = "1"
        TextBox_ChargeUnitPrice.Text = 0
    End Sub

    ''' <summary>
    ''' Keeps TextBox_ItemEnvironment in step with the radio choice; that text box, not the radios,
    ''' is what Button_OK saves.
    ''' </summary>
    Private Sub RadioButton_ItemEnvironment1_Click(sender As Object, e As RoutedEventArgs) Handles RadioButton_ItemEnvironment1.Click
        If RadioButton_ItemEnvironment1.IsChecked Then
            TextBox_ItemEnvironment.Text = 1
        End If
    End Sub

    Private Sub RadioButton_ItemEnvironment2_Click(sender As Object, e As RoutedEventArgs) Handles RadioButton_ItemEnvironment2.Click
        If RadioButton_ItemEnvironment2.IsChecked Then
            TextBox_ItemEnvironment.Text = 2
        End If
    End Sub

    ''' <summary>
    ''' Clears any non-numeric entry, for example "1a" becomes "". Blank text is allowed, so the
    ''' re-entry caused by the clear is harmless, and Button_OK later turns blank into 1.
    ''' </summary>
    Private Sub TextBox_Hight_TextChanged(sender As Object, e As TextChangedEventArgs) Handles TextBox_Hight.TextChanged
        Try
            If Len(Trim(TextBox_Hight.Text)) > 0 AndAlso IsNumeric(TextBox_Hight.Text) = False Then
                TextBox_Hight.Text = ""
            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Checks the required fields in screen order. The first blank field gets a message and focus
    ''' and stops the save, so nothing is written back until all of them pass.
    ''' </summary>
    Private Sub Button_OK_Click(sender As Object, e As RoutedEventArgs) Handles Button_OK.Click
        '先判断编号、项目类型、项目，这三个必须编辑完成才可以点击确认按钮
        If Len(Trim(TextBox_SequenceNumber.Text)) = 0 Then
            MsgBox("检测项目序号不能为空！", vbInformation + vbOKOnly, "提示")
            TextBox_SequenceNumber.Focus()
            Exit Sub
        End If

        If Len(Trim(TextBox_ItemCategory2.Text)) = 0 Then
            MsgBox("检测项目类别不能为空！", vbInformation + vbOKOnly, "提示")
            TextBox_ItemCategory2.Focus()
            Exit Sub
        End If

        If Len(Trim(TextBox_TestItem.Text)) = 0 Then
            MsgBox("检测项目不能为空！", vbInformation + vbOKOnly, "提示")
            TextBox_TestItem.Focus()
            Exit Sub
        End If

        If Len(Trim(TextBox_TestStandard.Text)) = 0 Then
            MsgBox("检测标准要求不能为空！", vbInformation + vbOKOnly, "提示")
            TextBox_TestStandard.Focus()
            Exit Sub
        End If

        If Len(Trim(TextBox_MeasureValue.Text)) = 0 Then
            MsgBox("检测项目实测值为空！", vbInformation + vbOKOnly, "提示")
            TextBox_MeasureValue.Focus()
            Exit Sub
        End If

        If Len(Trim(TextBox_TestItemUnit.Text)) = 0 Then
            MsgBox("检测数据计量单位不能为空！", vbInformation + vbOKOnly, "提示")
            TextBox_TestItemUnit.Focus()
            Exit Sub
        End If

        If Len(Trim(TextBox_ChargeItem.Text)) = 0 Then
            MsgBox("收费项目不能为空，请在右侧下拉列表中选择！", vbInformation + vbOKOnly, "提示")
            TextBox_ChargeItem.Focus()
            Exit Sub
        End If

        If CheckBox_ChargeTag.IsChecked = True AndAlso Len(Trim(TextBox_ChargeItem.Text)) = 0 Then
            MsgBox("收费项目不能为空，请在右侧下拉列表中选择！", vbInformation + vbOKOnly, "提示")
            TextBox_ChargeItem.Focus()
            Exit Sub
        End If

        ' A blank height becomes 1 silently when height is not charged. When it is charged, the
        ' box is still filled with 1 but the save stops, so the user must confirm by pressing OK
        ' again.
        If Len(Trim(TextBox_Hight.Text)) = 0 Then
            If CheckBox_IsCalculatedHeight.IsChecked = False Then
                TextBox_Hight.Text = 1
            Else
                MsgBox("检测点高度不能为空，如果高度小于15米输入1，如果大于15米则输入具体的高度值！", vbInformation + vbOKOnly, "提示")
                TextBox_Hight.Text = 1
                TextBox_ChargeItem.Focus()
                Exit Sub
            End If
        End If

        '4.4、赋值
        TestItem_SequenceNumber = TextBox_SequenceNumber.Text
        TestItem_ItemCategory2 = TextBox_ItemCategory2.Text
        TestItem_TestItem = TextBox_TestItem.Text
        TestItem_TestStandard = TextBox_TestStandard.Text
        TestItem_MeasureValue = TextBox_MeasureValue.Text
        TestItem_TestItemUnit = TextBox_TestItemUnit.Text

        ' Checkbox states are stored as 1 or 0, the same encoding the Loaded handler reads back.
        If CheckBox_ChargeTag.IsChecked = True Then
            TestItem_ChargeTag = 1
        Else
            TestItem_ChargeTag = 0
        End If

        TestItem_ChargeItem = TestItem_ChargeItem
        TestItem_ChargeUnit = TextBox_ChargeUnit.Text

        If CheckBox_IsCalculatedHeight.IsChecked = True Then
            TestItem_IsCalculatedHeight = 1
        Else
            TestItem_IsCalculatedHeight = 0
        End If

        TestItem_ChargeHight = TextBox_Hight.Text

        If CheckBox_IsCalculatedEnvironment.IsChecked = True Then
            TestItem_IsCalculatedEnvironment = 1
        Else
            TestItem_IsCalculatedEnvironment = 0
        End If

        TestItem_ItemEnvironment = TextBox_ItemEnvironment.Text

        TestItem_ChargeStandard = TextBox_ChargeStandard.Text
        TestItem_ChargeStandardID = TextBox_ChargeStandardID.Text
        TestItem_ChargeUnitPrice = TextBox_ChargeUnitPrice.Text

        ' Setting DialogResult closes the window and returns True from ShowDialog, which tells the
        ' caller the TestItem_ values were updated.
        Me.DialogResult = True
        Me.Close()
    End Sub

    ''' <summary>
    ''' Returns False without touching the TestItem_ values. Any values the charge lookup already
    ''' wrote to TestItem_ChargeItem stay changed.
    ''' </summary>
    Private Sub Button_Cancel_Click(sender As Object, e As RoutedEventArgs) Handles Button_Cancel.Click
        Me.DialogResult = False
        Me.Close()
    End Sub

End Class
