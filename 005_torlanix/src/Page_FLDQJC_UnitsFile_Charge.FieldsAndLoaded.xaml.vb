Imports System.Data.SqlServerCe
Imports System.Data.SqlClient
Imports System.Windows.Forms.DataVisualization.Charting
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Input

Partial Public Class Page_FLDQJC_UnitsFile_Charge
    Inherits System.Windows.Controls.Page

    Dim Filter_Project As String = Nothing, Filter_Conditions As String = Nothing       '筛选项目及条件
    Dim Filter_Project1 As String = Nothing, Filter_Conditions1 As String = Nothing    '筛选项目及条件

    ''Variables' definition for the function of the Page_Load() event
    Dim txtMsg As String = ""                           '返回消息（是否成功及错误说明）
    ''' <summary>
    ''' Read after each EXE_SQL_CAL call as the row count of that call. The rights check and the
    ''' attachment buttons depend on it being read straight after their own query.
    ''' </summary>
    Dim txtAffectRows As Integer = 0                    '返回受影响行数

    '1--创建一个数据集对象
    Dim cdo_province As Class_DataOpt = New Class_DataOpt(ConntionString_CenterServer)                          '创建数据库操作类
    Dim daSet As New DataSet
    Dim daSet_for As New DataSet

    ''调用的服务
    Dim the_svc As New torlanix.SVC.Service1
    Dim sp As Boolean = True

    ''' <summary>
    ''' Holds the charge records for the unit and year last picked in the unit grid. The MouseUp
    ''' handler of that grid rebuilds it on each single click.
    ''' </summary>
    Dim dt_Change_DataView As DataTable = New DataTable("t2")
    '这两个用来保存原始数据库打开的数据，用来筛选窗口使用时匹配行数

    Public Sub New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' Builds the page's starting state in order: it runs the charge, unit and department queries
    ''' through the service, binds the grids and detail panels, narrows the charge records first by
    ''' unit code and then by year, sets the edit rights, and labels the two attachment buttons with
    ''' their counts. Every step sits in one Try, so a failure at any step skips all the steps after
    ''' it and shows only the error message.
    ''' </summary>
    Private Sub Page_FLDQJC_UnitsFile_Charge_Loaded(sender As Object, e As RoutedEventArgs) Handles Me.Loaded
        ''调用主题程序
        Try
            StyleValue = Me
            ZT_Style(StyleValue)

            '自-2012-1030-设置标题不显示
            Border_Title1.Visibility = Windows.Visibility.Collapsed
            '自-2012-1030-设置标题不显示  

            '"Grid_Main主表格为了适应有标题，无标题的情形，四周预留了一定的宽度，从而独立无标题的页面有边距，因此通过设置边距-10来消除4周空白"
            Grid_Main1.Margin = New Thickness(0)

            ' Loads the icons for the navigation and editing buttons from image files through
            ' returnbitmap.
            imagen1.Source = returnbitmap("Images/首记录.dat")
            imagen2.Source = returnbitmap("Images/上一条.dat")
            imagen3.Source = returnbitmap("Images/下一条.dat")
            imagen4.Source = returnbitmap("Images/末记录.dat")
            imagen5.Source = returnbitmap("Images/添加.dat")
            imagen6.Source = returnbitmap("Images/修改2.dat")
            imagen7.Source = returnbitmap("Images/保存.dat")
            imagen8.Source = returnbitmap("Images/取消.dat")
            imagen9.Source = returnbitmap("Images/删除.dat")
            '-------------------//各种用到的变量初始化开始//------------------------------
            '创建数据库操作类
            cdo = New Class_DataOpt(ConntionString_SQL)

            '2010-11-05-自-导入分检测类型（建筑工程和专项检测）所属的用户权限设置-增加所属检测单位DetectionUnit_Code='"检测单位标识+global_sql"'“
            UFChange_Basic = the_svc.EXE_SQL_CAL("", "SELECT * FROM FLDQJC_UnitsFile_Charge WHERE DetectionUnit_Code ='" + Replace(DetectionUnit_Code, "'", "''") + "'" + global_sql, txtMsg, txtAffectRows, sp, False, sp, Nothing, Province, DetectionUnit, LicenseNumber, sp1, True)
            ' The grid and the panels below share one DefaultView, so moving in the grid changes
            ' the record that the panels show.
            FLDQJC_UnitsFile_ChargeDataGrid.ItemsSource = UFChange_Basic.Tables(0).DefaultView '绑定DataGrid 

            GridChange.DataContext = UFChange_Basic.Tables(0).DefaultView            '绑定窗体
            WrapPanel14.DataContext = UFChange_Basic.Tables(0).DefaultView            '绑定窗体
            Grid3.DataContext = UFChange_Basic.Tables(0).DefaultView            '绑定窗体
            WrapPanel_UnitsFile_Cost.DataContext = UFChange_Basic.Tables(0).DefaultView
            ' Selecting row 0 fills the detail panels with the first record. An empty table leaves
            ' them blank.
            FLDQJC_UnitsFile_ChargeDataGrid.SelectedIndex = 0

            '2010-11-05-自-导入分检测类型（建筑工程和专项检测）所属的用户权限设置-增加所属检测单位DetectionUnit_Code='"检测单位标识+global_sql"'“
            UnitsFile_Basic = the_svc.EXE_SQL_CAL("", "Select * From FLDQJC_UnitsFile Where DetectionUnit_Code='" + Replace(DetectionUnit_Code, "'", "''") + "' and UnitName Like '%%'" + global_sql + " Order by SortID DESC", txtMsg, txtAffectRows, sp, False, sp, Nothing, Province, DetectionUnit, LicenseNumber, sp1, True)

            FLDQJC_UnitsFileDataGrid.ItemsSource = UnitsFile_Basic.Tables(0).DefaultView '绑定DataGrid 
            WrapPanel18.DataContext = UnitsFile_Basic.Tables(0).DefaultView
            FLDQJC_UnitsFileDataGrid.SelectedIndex = 0

            '3.1、下拉框中放入检测单位的业务部门，I首记录
            '2010-11-05-自-导入分检测类型（建筑工程和专项检测）所属的用户权限设置-增加所属检测单位DetectionUnit_Code='"检测单位标识+global_sql"'“
            Basic_Department = the_svc.EXE_SQL_CAL("", "SELECT * FROM BasicInfo_Department WHERE  DepartmentType='业务' and unitid in (select UnitID from BasicInfo_units where BasicInfo_units.DetectionUnit_Code='" + Replace(DetectionUnit_Code, "'", "''") + "')" + global_sql, txtMsg, txtAffectRows, sp, False, sp, Nothing, Province, DetectionUnit, LicenseNumber, sp1, True)

            ' "全部" always sits at index 0, so the department names that follow start at index 1,
            ' in the order the query returns them.
            ComboBox_Filter_3.Items.Add("全部")
            '循环放入所有的业务部门
            Dim i As Integer
            For i = 0 To Basic_Department.Tables(0).Rows.Count - 1
                ComboBox_Filter_3.Items.Add((Basic_Department.Tables(0).Rows(i)("DepartmentName")).ToString)
            Next

            ' Index 0 is the "全部" entry, so the filter starts with no department chosen.
            ComboBox_Filter_3.SelectedIndex = 0
            ComboBox_Filter_4.SelectedIndex = 9

            '更改时间为当前时间的文本                             
            TextBox_Find1.Text = Now.Year.ToString + "年" + "01" + "月" + "01" + "日"
            ' The default search range runs from the first day of the current year up to today,
            ' both written in yyyy年MM月dd日 form.
            TextBox_Find2.Text = Now.ToString("yyyy年MM月dd日")

            '筛选过滤出当前单位的检测信息
            If UnitsFile_Basic.Tables(0) Is Nothing = False Then
                Dim daSet_UnitsFile As New DataSet
                Dim dt_UnitsFile As DataTable = New DataTable("t2")
                ' Clone copies only the schema, so the new table holds just the rows imported
                ' below.
                dt_UnitsFile = UnitsFile_Basic.Tables(0).Clone
                ' The Like pattern matches part of the code, so a code "A1" also keeps rows whose
                ' code is "A12".
                Dim tempRows_UnitsFile As DataRow() = UnitsFile_Basic.Tables(0).Select("DetectionUnit_Code Like '%" & DetectionUnit_Code & "%'")

                ' GetUpperBound(0) is -1 for an empty array, so no rows match, the loop is skipped
                ' and an empty table is bound.
                For j As Integer = 0 To tempRows_UnitsFile.GetUpperBound(0)
                    dt_UnitsFile.ImportRow(tempRows_UnitsFile(j))
                Next
                ''最后的结果

                FLDQJC_UnitsFileDataGrid.ItemsSource = dt_UnitsFile.DefaultView '绑定DataGrid 
                WrapPanel18.DataContext = dt_UnitsFile.DefaultView
                FLDQJC_UnitsFileDataGrid.SelectedIndex = 0
            End If

            ' Applies the same unit-code narrowing to the charge records and rebinds the grid and
            ' all four panels to the result.
            If UFChange_Basic.Tables(0) Is Nothing = False Then
                Dim daSet_UFC As New DataSet
                Dim dt_UFC As DataTable = New DataTable("t2")
                dt_UFC = UFChange_Basic.Tables(0).Clone
                Dim tempRows_UFC As DataRow() = UFChange_Basic.Tables(0).Select("DetectionUnit_Code Like '%" & DetectionUnit_Code & "%'")

                For j As Integer = 0 To tempRows_UFC.GetUpperBound(0)
                    dt_UFC.ImportRow(tempRows_UFC(j))
                Next
                ''最后的结果

                FLDQJC_UnitsFile_ChargeDataGrid.ItemsSource = dt_UFC.DefaultView '绑定DataGrid 
                GridChange.DataContext = dt_UFC.DefaultView            '绑定窗体
                WrapPanel14.DataContext = dt_UFC.DefaultView            '绑定窗体
                Grid3.DataContext = dt_UFC.DefaultView            '绑定窗体
                WrapPanel_UnitsFile_Cost.DataContext = dt_UFC.DefaultView
                FLDQJC_UnitsFile_ChargeDataGrid.SelectedIndex = 0
            End If

            '''''''''查找定位时禁用保存和取消按钮''''''''''
            button_save.IsEnabled = False                '保存
            button_cancel.IsEnabled = False              '取消

            '获取年份
            TextBox_Year.Text = Microsoft.VisualBasic.Year(Now)
            '根据年份加载数据库中对应的年份数据
            If UFChange_Basic.Tables(0) Is Nothing = False Then
                ' The year pass starts again from the full query result rather than from the
                ' unit-filtered table above. Its binding replaces that one, so this year filter is
                ' the one the page ends up showing.
                Dim daSet_UFC As New DataSet
                Dim dt_UFC As DataTable = New DataTable("t2")
                dt_UFC = UFChange_Basic.Tables(0).Clone
                ' TextBox_Year holds the current year here. Like '%…%' keeps any Test_Year value
                ' that contains it.
                Dim tempRows_UFC As DataRow() = UFChange_Basic.Tables(0).Select("Test_Year like '%" & TextBox_Year.Text & "%'")

                For j As Integer = 0 To tempRows_UFC.GetUpperBound(0)
                    dt_UFC.ImportRow(tempRows_UFC(j))
                Next
                ''最后的结果

                FLDQJC_UnitsFile_ChargeDataGrid.ItemsSource = dt_UFC.DefaultView '绑定DataGrid 
                GridChange.DataContext = dt_UFC.DefaultView            '绑定窗体
                WrapPanel14.DataContext = dt_UFC.DefaultView            '绑定窗体
                Grid3.DataContext = dt_UFC.DefaultView            '绑定窗体
                WrapPanel_UnitsFile_Cost.DataContext = dt_UFC.DefaultView
                FLDQJC_UnitsFile_ChargeDataGrid.SelectedIndex = 0
            End If
            txt = TryCast(sender, TextBox)
            ' Setting the text does not raise DropDownClosed, which is why TextBox_Year was filled
            ' directly above.
            ComboBox_Year.Text = Now.Year.ToString

            ' This local daSet hides the field of the same name until the end of the method.
            Dim dtLimits, dtUserLimits As DataTable, daSet As New DataSet
            dtLimits = Nothing : dtUserLimits = Nothing

            '2012-0723-----------获取当前权限
            daSet = the_svc.EXE_SQL_CAL("", "SELECT DISTINCT actionName, UserName, UserID FROM View_Limits where userID='" + Replace(UserID, "'", "''") + "' and actionName like '%定期检测\报告管理\打印%'" + global_sql, txtMsg, txtAffectRows, sp, False, sp, Nothing, Province, DetectionUnit, LicenseNumber, sp1, True)

            '怎么判断用户名
            dtUserLimits = daSet.Tables(0)
            ' Any View_Limits row whose action name contains the print path gives the user the
            ' print right.
            If (dtUserLimits.Rows.Count > 0) Then
                Limits_Print = True
            Else : Limits_Print = False
            End If

            ''2012-05-28 设置只有搜查询窗体中选中已归档记录的时候才出现查找而档按钮,否则不能查
            Button_archive.IsEnabled = False
            ' With the print right only the edit button is switched on. Without it, edit and
            ' delete both depend on the first charge record.
            If Limits_Print = True Then
                button_edit.IsEnabled = True '修改
            Else
                If FLDQJC_UnitsFile_ChargeDataGrid.Items.Count > 0 Then
                    FLDQJC_UnitsFile_ChargeDataGrid.SelectedIndex = 0

                    ' Looks up the user's business-department rows, ordered by DepartmentName.
                    daSet = the_svc.EXE_SQL_CAL("", "SELECT  * FROM      Limits_User WHERE   (DepartmentName IN (SELECT   DepartmentName FROM      BasicInfo_Department WHERE   (DepartmentType = '业务'))) and name='" + Replace(LoginName, "'", "''") + "'" + global_sql + " order by DepartmentName", txtMsg, txtAffectRows, sp, False, sp, Nothing, Province, DetectionUnit, LicenseNumber, sp1, True)
                    ' Only the first returned department is compared. Edit and delete are allowed
                    ' only when the selected record's TestPopedom equals that department name and
                    ' is not "已归档".
                    If txtAffectRows > 0 Then
                        If FLDQJC_UnitsFile_ChargeDataGrid.SelectedItem("TestPopedom").ToString = daSet.Tables(0).Rows(0)("DepartmentName").ToString And FLDQJC_UnitsFile_ChargeDataGrid.SelectedItem("TestPopedom").ToString <> "已归档" Then
                            button_edit.IsEnabled = True '修改
                            button_dele.IsEnabled = True '删除
                        Else
                            button_edit.IsEnabled = False '修改
                            button_dele.IsEnabled = False '删除
                        End If
                    Else
                        button_edit.IsEnabled = False '修改
                        button_dele.IsEnabled = False '删除
                    End If
                End If
            End If

            '""2012-08-29 委托书
            daSet = the_svc.EXE_SQL_CAL("", "select * FROM Public_FileStore where ItemID='" + Replace(TextBox_UnitID.Text, "'", "''") + "' and BusinessSubType1='检测委托书'" + global_sql, txtMsg, txtAffectRows, sp, False, sp, Nothing, Province, DetectionUnit, LicenseNumber, sp1, True)
            ' The count shows in the caption. For example, 3 stored files give "检测委托书(3)", and
            ' none gives the plain caption.
            If txtAffectRows > 0 Then
                Button8.Content = "检测委托书(" + txtAffectRows.ToString + ")"
            Else
                Button8.Content = "检测委托书"
            End If

            '""2012-08-29 意见反馈表
            daSet = the_svc.EXE_SQL_CAL("", "select * FROM Public_FileStore where ItemID='" + Replace(TextBox_UnitID.Text, "'", "''") + "' and BusinessSubType1='意见反馈表'" + global_sql, txtMsg, txtAffectRows, sp, False, sp, Nothing, Province, DetectionUnit, LicenseNumber, sp1, True)
            ' Same as above for the feedback forms: 2 files give "意见反馈表(2)".
            If txtAffectRows > 0 Then
                Button9.Content = "意见反馈表(" + txtAffectRows.ToString + ")"
            Else
                Button9.Content = "意见反馈表"
            End If


        Catch exMsg As Exception
            ' Puts the cursor back before the message, so a failed load does not leave a busy
            ' cursor on screen.
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & exMsg.Message, vbCritical + vbOKOnly, SoftWare_Name)
        End Try

    End Sub

End Class
