Imports System.Drawing.Color
Imports System.Data
Imports System.Data.SqlClient
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Input
Imports System.Windows.Media.Animation
Imports Microsoft.Win32
Imports System.Windows.Forms.DataVisualization.Charting

Partial Public Class Page_WholeProvinceStatistics
    Inherits System.Windows.Controls.Page

#Region "1.km对服务地信息的定位"
#Region "1.立案查处"
#Region "7.案由分类分项统计"
#Region "1.定性检测分项"

    Private Sub DatePicker_DQJC_StartDateTime1_CalendarClosed(sender As Object, e As RoutedEventArgs) Handles DatePicker_DQJC_StartDateTime1.CalendarClosed
        Try

            If Len(Trim(DatePicker_DQJC_StartDateTime1.Text)) > 0 Then
                ' Checks the picked start against the end text box, not the end picker. An empty
                ' or unparsable end box makes CDate throw, which lands in the Catch message, and
                ' the start box then keeps its old value.
                If CDate(TextBox_DQJC_EndDateTime1.Text) < CDate(DatePicker_DQJC_StartDateTime1.Text) Then
                    MsgBox("起始日期不能大于截止日期！", MsgBoxStyle.Information, "提示")
                    Exit Sub
                End If
                If RadioButton_DateTime_ZY1.IsChecked = True Then
                    MsgBox("当前选择的是<按整月统计>，起始日期会自动锁定在所选月份的第一天！", MsgBoxStyle.Information, "提示")
                    ' Under whole-month mode the start snaps to the first day of its month, so
                    ' 2011-03-15 becomes 2011-03-01; otherwise the picked day is copied as
                    ' yyyy-MM-dd. An empty picker leaves the box unchanged.
                    TextBox_DQJC_StartDateTime1.Text = Format(CDate(DatePicker_DQJC_StartDateTime1.Text), "yyyy-MM") & "-01"
                    TextBox_DQJC_StartDateTime1.Focus()
                Else
                    TextBox_DQJC_StartDateTime1.Text = Format(CDate(DatePicker_DQJC_StartDateTime1.Text), "yyyy-MM-dd")
                    TextBox_DQJC_StartDateTime1.Focus()
                End If
            End If

        Catch ex As Exception
            MsgBox("系统时间格式不正确，无法自动选取，请手动填写日期，日期格式为：yyyy-MM-dd", MsgBoxStyle.Critical, "错误")
        End Try
    End Sub
    Private Sub DatePicker_DQJC_EndDateTime1_CalendarClosed(sender As Object, e As RoutedEventArgs) Handles DatePicker_DQJC_EndDateTime1.CalendarClosed
        Try
            If Len(Trim(DatePicker_DQJC_EndDateTime1.Text)) > 0 Then
                ' Rejects an end date later than the current moment or earlier than the start
                ' text, and in both cases leaves TextBox_DQJC_EndDateTime1 as it was.
                If CDate(DatePicker_DQJC_EndDateTime1.Text) > Now Then
                    MsgBox("不能大于当前日期！", MsgBoxStyle.Information, "提示")
                    Exit Sub
                ElseIf Format(CDate(DatePicker_DQJC_EndDateTime1.Text), "yyyy-MM-dd") < TextBox_DQJC_StartDateTime1.Text Then
                    MsgBox("截止日期不能小于起始日期！", MsgBoxStyle.Information, "提示")
                    Exit Sub
                End If
                If RadioButton_DateTime_ZY1.IsChecked = True Then
                    ' The picked day is the last of its month when adding one day changes the
                    ' month. For example, 2011-03-31 gives 2011-04-01, so that end is kept as it
                    ' is.
                    If Month(CDate(Format(DateAdd("d", 1, CDate(DatePicker_DQJC_EndDateTime1.Text)), "yyyy-MM-dd"))) <> Month(CDate(DatePicker_DQJC_EndDateTime1.Text)) Then
                        TextBox_DQJC_EndDateTime1.Text = Format(CDate(DatePicker_DQJC_EndDateTime1.Text), "yyyy-MM-dd")
                    Else
                        MsgBox("当前选择的是<按整月统计>，但您选择的截止日期并不是整月，系统会自动设定整月日期！", MsgBoxStyle.Information, "提示")
                        ' Otherwise the end becomes the day before the first of the picked month,
                        ' that is, the last day of the previous month: 2011-03-15 gives
                        ' 2011-02-28.
                        TextBox_DQJC_EndDateTime1.Text = Format(DateAdd("d", -1, CDate(CStr(Year(CDate(DatePicker_DQJC_EndDateTime1.Text))) & "-" & CStr(Month(CDate(DatePicker_DQJC_EndDateTime1.Text))) & "-" & "01")), "yyyy-MM-dd")
                    End If
                Else
                    TextBox_DQJC_EndDateTime1.Text = Format(CDate(DatePicker_DQJC_EndDateTime1.Text), "yyyy-MM-dd")
                End If
                ' Rounding back can put the end before the start. When they also lie in different
                ' months, the start moves to January 1 of the end's year. For example, start
                ' 2011-03-01 and a picked end of 2011-03-15 give end 2011-02-28 and start
                ' 2011-01-01.
                If CDate(TextBox_DQJC_EndDateTime1.Text) < CDate(TextBox_DQJC_StartDateTime1.Text) And Month(CDate(TextBox_DQJC_StartDateTime1.Text)) <> Month(CDate(TextBox_DQJC_EndDateTime1.Text)) Then
                    TextBox_DQJC_StartDateTime1.Text = Year(CDate(TextBox_DQJC_EndDateTime1.Text)) & "-01-01"
                End If
            End If
        Catch ex As Exception
            MsgBox("系统时间格式不正确，无法自动选取，请手动填写日期，日期格式为：yyyy-M", MsgBoxStyle.Critical, "错误")
        End Try
    End Sub
    Private Sub ComboBox_IndustryType1_DropDownClosed(sender As Object, e As EventArgs) Handles ComboBox_IndustryType1.DropDownClosed
        Try
            ' An empty choice leaves TextBox_IndustryType1 holding its previous group.
            If ComboBox_IndustryType1.Text = vbNullString Then Exit Sub
            TextBox_IndustryType1.Text = ComboBox_IndustryType1.Text
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        End Try
    End Sub

    Private Sub ComboBox_IndustryType1_DropDownOpened(sender As Object, e As EventArgs) Handles ComboBox_IndustryType1.DropDownOpened
        Try
            sql = "SELECT * FROM DD_FLDQJC_IndustryTypeGroup"
            ' Reloads the groups on every opening, so changes made elsewhere appear without
            ' reloading the page. The call writes the shared txtMsg and txtAffectRows fields and
            ' replaces the shared DQJC_IndustryGroup field; sql is cleared afterward.
            DQJC_IndustryGroup = the_svc.EXE_SQL_CAL("", sql, txtMsg, txtAffectRows, sp, False, True, Nothing, Province, DetectionUnit, LicenseNumber, SP1, True)
            sql = ""
            ' One DefaultView feeds both panels and the combo box, so all of them show the same
            ' rows.
            WrapPanel_具体行业类别1.DataContext = DQJC_IndustryGroup.Tables(0).DefaultView
            ComboBox_IndustryType1.ItemsSource = DQJC_IndustryGroup.Tables(0).DefaultView
            WrapPanel442.DataContext = DQJC_IndustryGroup.Tables(0).DefaultView
            ComboBox_IndustryType1.ItemsSource = DQJC_IndustryGroup.Tables(0).DefaultView
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        End Try
    End Sub
#End Region
#End Region
#Region "3.法律手段和非法律手段办案趋势"
    Private Sub ComboBox_City1_DropDownClosed(sender As Object, e As EventArgs) Handles ComboBox_City1.DropDownClosed
        ' Blank or whitespace-only text is ignored, so the text box keeps the previous city.
        If Len(Trim(ComboBox_City1.Text)) > 0 Then
            TextBox_City1.Text = ComboBox_City1.Text
            TextBox_City1.Focus()
        End If
    End Sub

    Private Sub ComboBox_City1_DropDownOpened(sender As Object, e As EventArgs) Handles ComboBox_City1.DropDownOpened
        Try
            ' Lists every city except codes 0, 1 and 2, in City_Code order. Only City and
            ' City_Code are selected, so these rows carry no unit names or codes.
            sql = "SELECT  City, City_Code FROM BasicInfo_Units WHERE City_Code <> 0 AND City_Code <> 1 AND City_Code <> 2 ORDER BY City_Code"
            ' Overwrites the shared BasicInfo_Units field, which ComboBox_Unit1_DropDownOpened
            ' also replaces, and rebinds controls on other tabs. Whichever of the two dropdowns
            ' opened last decides what all of these controls show.
            BasicInfo_Units = the_svc.EXE_SQL_CAL("", sql, txtMsg, txtAffectRows, sp, False, True, Nothing, Province, DetectionUnit, LicenseNumber, SP1, True)
            ComboBox_City1.ItemsSource = BasicInfo_Units.Tables(0).DefaultView
            ComboBox_Unit1.ItemsSource = BasicInfo_Units.Tables(0).DefaultView
            WrapPanel401.DataContext = BasicInfo_Units.Tables(0).DefaultView
            WrapPanel371.DataContext = BasicInfo_Units.Tables(0).DefaultView
            '乙苏检察>市（地）区域//////////////////////////////////
            ComboBox_YSJC_City.ItemsSource = BasicInfo_Units.Tables(0).DefaultView
            ComboBox_YSJC_Unit.ItemsSource = BasicInfo_Units.Tables(0).DefaultView
            '省级平台>市（地）区域////////////////////////////////
            ComboBox_SJPJ_City.ItemsSource = BasicInfo_Units.Tables(0).DefaultView
            ComboBox_SJPJ_Unit.ItemsSource = BasicInfo_Units.Tables(0).DefaultView
            '20200826-赋值检察机构明细中选择“建档管理”中“机构名称”的下拉菜单值，“机构名称”部分功能点，在DetectionUnit表中是存在的，因此表中的数据会在“检察机构名称”选择后进行过滤-Start
            ComboBox_建档_机构.ItemsSource = BasicInfo_Units.Tables(0).DefaultView
            WrapPanel482.DataContext = BasicInfo_Units.Tables(0).DefaultView
            '20200826-赋值检察机构明细中选择“建档管理”中“机构名称”的下拉菜单值，“机构名称”部分功能点，在DetectionUnit表中是存在的，因此表中的数据会在“检察机构名称”选择后进行过滤-End
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        End Try
    End Sub

    Private Sub ComboBox_Unit1_DropDownClosed(sender As Object, e As EventArgs) Handles ComboBox_Unit1.DropDownClosed
        If Len(Trim(ComboBox_Unit1.Text)) > 0 Then
            TextBox_Unit1.Text = ComboBox_Unit1.Text
            ' The selected row must carry a detectionunit_code column, as the rows loaded by
            ' ComboBox_Unit1_DropDownOpened do. The code goes into the shared
            ' strDetectionUnit_code field.
            strDetectionUnit_code = ComboBox_Unit1.SelectedItem("detectionunit_code").ToString
            TextBox_Unit1.Focus()
        End If
    End Sub
    Private Sub ComboBox_Unit1_DropDownOpened(sender As Object, e As EventArgs) Handles ComboBox_Unit1.DropDownOpened
        Try
        If AuthorizeMode = "B2" Then '检察机构自身账号登陆
            ' Under B2 the list is limited to service-tagged units whose city contains the shared
            ' City value, with quotes doubled for the LIKE literal. The first pattern is '%%', so
            ' it admits any non-null unit name.
            sql = "SELECT * FROM BasicInfo_Units WHERE DetectionUnit LIKE '%" & "%" & "' and city LIKE '%" & Replace(City, "'", "''") & "%' " & " and Services_Tag=1 ORDER BY DetectionUnit_Code"
        Else '省级账号登录
            ' Every other mode lists distinct service-tagged units across the province, except
            ' code 210103.
            sql = "SELECT DISTINCT DetectionUnit, DetectionUnit_Code FROM BasicInfo_Units WHERE Services_Tag = 1 and detectionunit_code<>'210103' ORDER BY DetectionUnit_Code"
        End If
        ' The same shared-field rebinding as in ComboBox_City1_DropDownOpened. Here the rows carry
        ' unit names and codes, so cities and units bound below now come from this unit list.
        BasicInfo_Units = the_svc.EXE_SQL_CAL("", sql, txtMsg, txtAffectRows, sp, False, True, Nothing, Province, DetectionUnit, LicenseNumber, SP1, True)
        sql = ""
        ComboBox_City.ItemsSource = BasicInfo_Units.Tables(0).DefaultView
        ComboBox_Unit.ItemsSource = BasicInfo_Units.Tables(0).DefaultView
        ComboBox_Unit1.ItemsSource = BasicInfo_Units.Tables(0).DefaultView
        '受疑区域检测纵向对比_City//////////////////////////////////
        WrapPanel40.DataContext = BasicInfo_Units.Tables(0).DefaultView '数据源
        '受疑区域检测纵向对比_REGION/////////////////////////////////
        WrapPanel37.DataContext = BasicInfo_Units.Tables(0).DefaultView '数据源
        '期末数量///////////////////////////////
        ComboBox2.ItemsSource = BasicInfo_Units.Tables(0).DefaultView
        '乙苏检察>市（地）区域//////////////////////////////////
        ComboBox_YSJC_City.ItemsSource = BasicInfo_Units.Tables(0).DefaultView
        ComboBox_YSJC_Unit.ItemsSource = BasicInfo_Units.Tables(0).DefaultView
        '省级平台>市（地）区域////////////////////////////////
        ComboBox_SJPJ_City.ItemsSource = BasicInfo_Units.Tables(0).DefaultView
        ComboBox_SJPJ_Unit.ItemsSource = BasicInfo_Units.Tables(0).DefaultView
        '20200826-赋值检察机构明细中选择“建档管理”中“机构名称”的下拉菜单值，“机构名称”部分功能点，在DetectionUnit表中是存在的，因此表中的数据会在“检察机构名称”选择后进行过滤-Start
        ComboBox_建档_机构.ItemsSource = BasicInfo_Units.Tables(0).DefaultView
        WrapPanel482.DataContext = BasicInfo_Units.Tables(0).DefaultView
        '20200826-赋值检察机构明细中选择“建档管理”中“机构名称”的下拉菜单值，“机构名称”部分功能点，在DetectionUnit表中是存在的，因此表中的数据会在“检察机构名称”选择后进行过滤-End
        Catch ex As Exception
            ' Any failure in the query or the bindings restores the arrow cursor and shows the
            ' message, and the controls keep whatever they were bound to before.
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        End Try
    End Sub
#End Region

#End Region
#End Region
End Class
