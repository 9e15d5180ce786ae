' Runs a WPF page for lightning-disaster survey records in FL_LZDC, shown on three tabs (kcjl,
' dcfx, lzls), each pairing a WrapPanel form with a DataGrid and its own toolbar. On load the page
' styles itself, sets the toolbar icons, runs the select chosen by LZDC_SelectedTab through
' Data_Information and puts every tab into browse mode. Data_Information builds each SQL statement
' from a table name and an action, quotes every text value with QuoteSql, and sends the statement
' through the_svc. LZDC_Basic is the shared dataset: selects replace it and the add handler
' appends to it. The Button_IsEnable and is_edit methods switch a tab between browsing and
' editing.
Imports Microsoft.Win32

Imports TXTextControl
Imports System.Windows
Imports System.Linq

Partial Public Class Page_LZDC_LZDC
    Inherits System.Windows.Controls.Page
    ''' <summary>
    ''' Service proxy that carries every query and change built in Data_Information.
    ''' </summary>
    Public the_svc As New SVC.Service1
    ''' <summary>
    ''' Passed unchanged to each EXE_SQL_CAL call; nothing on this page assigns it.
    ''' </summary>
    Public sp As Boolean = True
    ''' <summary>
    ''' Holds the result text after each EXE_SQL_CAL call; selects bind their views only when it
    ''' equals the success text, and after a success they clear it so the next check cannot pass on
    ''' an old message.
    ''' </summary>
    Private txtMsg As String = ""
    ''' <summary>
    ''' Holds the affected-row count next to txtMsg; selects reset it after a success, and the
    ''' string "0" they assign converts to the Integer 0.
    ''' </summary>
    Private txtAffectRows As Integer = 0
    Dim LZDC_Basic As DataSet          '雷灾调查记录数据集 (FL_LZDC)
    Dim c_ds As DataSet                '报表数据集
    ''' <summary>
    ''' button_AddNew_Click stores 1 here; because the field is a String, it holds the text "1".
    ''' </summary>
    Dim isaddoredit As String          '1 新增 / 2 编辑

    Public Sub New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' Doubles every single quote so a value can sit inside a '...' SQL literal: it's becomes
    ''' it''s, which the database reads back as it's. Callers still supply the surrounding quotes
    ''' themselves.
    ''' </summary>
    Private Shared Function QuoteSql(ByVal value As String) As String
        Return Replace(value, "'", "''")
    End Function

    ''' <summary>
    ''' Prepares the page once it is loaded and loads the selected tab's data. Any exception is
    ''' shown in a message box, and the page stays in whatever state it had reached when the failure
    ''' happened.
    ''' </summary>
    Private Sub Window_Loaded(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles Me.Loaded
        Try

            '设置皮肤、图片、返回值
            StyleValue = Me
            ' StyleValue is assigned first so that it holds this page when ZT_Style receives it.
            ZT_Style(StyleValue)
            Border1.Visibility = Windows.Visibility.Collapsed

            TabControl1.Margin = New System.Windows.Thickness(1)


            Button1.Visibility = Windows.Visibility.Collapsed

            ' First toolbar: icons for first, previous, next, last, add, edit, save, cancel,
            ' delete and switch, each read from a .dat file under Images.
            image1.Source = returnbitmap("Images/首记录.dat")
            image2.Source = returnbitmap("Images/上一条.dat")
            image3.Source = returnbitmap("Images/下一条.dat")
            image4.Source = returnbitmap("Images/末记录.dat")
            Imagen5.Source = returnbitmap("Images/添加.dat")
            image6.Source = returnbitmap("Images/修改2.dat")
            image7.Source = returnbitmap("Images/保存.dat")
            image8.Source = returnbitmap("Images/取消.dat")
            image9.Source = returnbitmap("Images/删除.dat")
            image10.Source = returnbitmap("Images/切换.dat")

            '查询录入

            image11.Source = returnbitmap("Images/首记录.dat")
            image12.Source = returnbitmap("Images/上一条.dat")
            imagen13.Source = returnbitmap("Images/下一条.dat")
            image14.Source = returnbitmap("Images/末记录.dat")
            image15.Source = returnbitmap("Images/添加.dat")
            image16.Source = returnbitmap("Images/修改2.dat")
            image17.Source = returnbitmap("Images/保存.dat")
            image18.Source = returnbitmap("Images/取消.dat")
            image19.Source = returnbitmap("Images/删除.dat")

            ' Third toolbar reuses the same nine icons as the second; only the first toolbar has
            ' the switch icon.
            image20.Source = returnbitmap("Images/首记录.dat")
            image21.Source = returnbitmap("Images/上一条.dat")
            image22.Source = returnbitmap("Images/下一条.dat")
            image23.Source = returnbitmap("Images/末记录.dat")
            image24.Source = returnbitmap("Images/添加.dat")
            image25.Source = returnbitmap("Images/修改2.dat")
            image26.Source = returnbitmap("Images/保存.dat")
            image27.Source = returnbitmap("Images/取消.dat")
            image28.Source = returnbitmap("Images/删除.dat")

            ' LZDC_SelectedTab picks which tab loads and takes focus. Any other value loads nothing and leaves
            ' LZDC_Basic as it was. The three selects run the same query and differ only in the
            ' panel and grid they bind.
            Select Case LZDC_SelectedTab
                Case "1"
                    Data_Information("FL_LZDC", "Select_kcjl")
                    kcjl.Focus()
                Case "2"
                    Data_Information("FL_LZDC", "Select_dcfx")
                    dcfx.Focus()
                Case "3"
                    Data_Information("FL_LZDC", "Select_lzls")
                    lzls.Focus()
            End Select
            ' All three forms are locked and all three toolbars are set to browse, whichever tab
            ' was loaded, so save and cancel start disabled on every tab.
            Is_Edit(WrapPanel34, False)
            Is_Edit(WrapPanel1, False)
            Is_Edit(WrapPanel2, False)
            Button_IsEnable(True)
            Button_IsEnable1(True)
            Button_IsEnable2(True)
            ' Re-enables all three tab headers, undoing the lock that button_AddNew_Click places
            ' on the two tabs it does not use.
            kcjl.IsEnabled = True
            dcfx.IsEnabled = True
            lzls.IsEnabled = True
            ' Only the first grid's hit-testing is set here; is_edit2 and is_edit3 are not called,
            ' so the other two grids keep their hit-testing as set elsewhere.
            is_edit1(False)

        Catch ex1 As Exception
            ' The cursor is reset in case a step had set it to Wait before it threw.
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex1.Message, MsgBoxStyle.Critical, SoftWare_Name)
        End Try
    End Sub
    ''' <summary>
    ''' Builds and runs one SQL statement chosen by DataType, of which only FL_LZDC is handled, and
    ''' by Data, which names a select, insert, update or delete for the kcjl, dcfx or lzls tab.
    ''' Selects replace LZDC_Basic and rebind one form and one grid. Inserts, updates and deletes
    ''' discard the returned value, so a caller must run a select again to see the change. An
    ''' unmatched DataType or Data does nothing. Nothing here catches exceptions, so they reach the
    ''' caller.
    ''' </summary>
    Private Sub Data_Information(ByVal DataType As String, ByVal Data As String)

        Dim SqlString As String = ""
        Dim Sqlstring0 As String = ""
        Dim zdz As String = ""

        Select Case DataType
            Case "FL_LZDC"
                Select Case Data
                    Case "Select_kcjl"
                        ' Rows are limited to the page's detection unit code and licence number.
                        ' global_sql is appended as it stands after the closing quote, so any text
                        ' it holds must continue the WHERE clause.
                        SqlString = "Select * From FL_LZDC Where DetectionUnit_Code='" & QuoteSql(DetectionUnit_Code) & "' and LicenseNumber='" & QuoteSql(LicenseNumber) & "'" & global_sql
                        ' LZDC_Basic is replaced by whatever the call returns, before txtMsg is
                        ' checked.
                        LZDC_Basic = the_svc.EXE_SQL_CAL("", SqlString, txtMsg,
                                            txtAffectRows, sp, False, True, Nothing, Province, DetectionUnit, LicenseNumber, sp1, True)
                        If txtMsg = "执行成功！" Then
                            ' With zero rows the panel and grid are bound to the empty result as
                            ' well, so they always show what LZDC_Basic now holds.
                            If LZDC_Basic.Tables(0) IsNot Nothing Then
                                WrapPanel34.DataContext = LZDC_Basic.Tables(0).DefaultView
                                FL_LZDCDataGrid.ItemsSource = LZDC_Basic.Tables(0).DefaultView
                            End If
                            SqlString = "" : txtMsg = "" : txtAffectRows = "0"
                        End If
                    ' Same query as kcjl; only WrapPanel2 and FL_LZDCDataGrid1 are rebound, so the
                    ' other tabs keep their earlier bindings.
                    Case "Select_dcfx"
                        SqlString = "Select * From FL_LZDC Where DetectionUnit_Code='" & QuoteSql(DetectionUnit_Code) & "' and LicenseNumber='" & QuoteSql(LicenseNumber) & "'" & global_sql
                        LZDC_Basic = the_svc.EXE_SQL_CAL("", SqlString, txtMsg,
                                              txtAffectRows, sp, False, True, Nothing, Province, DetectionUnit, LicenseNumber, sp1, True)
                        If txtMsg = "执行成功！" Then
                            If LZDC_Basic.Tables(0) IsNot Nothing Then
                                WrapPanel2.DataContext = LZDC_Basic.Tables(0).DefaultView
                                FL_LZDCDataGrid1.ItemsSource = LZDC_Basic.Tables(0).DefaultView
                            End If
                            SqlString = "" : txtMsg = "" : txtAffectRows = "0"
                        End If
                    Case "Select_lzls"
                        SqlString = "Select * From FL_LZDC Where DetectionUnit_Code='" & QuoteSql(DetectionUnit_Code) & "' and LicenseNumber='" & QuoteSql(LicenseNumber) & "'" & global_sql
                        LZDC_Basic = the_svc.EXE_SQL_CAL("", SqlString, txtMsg,
                                              txtAffectRows, sp, False, True, Nothing, Province, DetectionUnit, LicenseNumber, sp1, True)
                        If txtMsg = "执行成功！" Then
                            If LZDC_Basic.Tables(0) IsNot Nothing Then
                                ' The dcfx tab binds WrapPanel2 and the lzls tab binds WrapPanel1,
                                ' so the panel numbers do not follow tab order.
                                WrapPanel1.DataContext = LZDC_Basic.Tables(0).DefaultView
                                FL_LZDCDataGrid2.ItemsSource = LZDC_Basic.Tables(0).DefaultView
                            End If
                            SqlString = "" : txtMsg = "" : txtAffectRows = "0"
                        End If
                    Case "Insert_kcjl"
                        ' Inserts a kcjl record from the first form, mapping the text boxes to
                        ' columns in order, for example TextBox5 to lightningstroke_Unitname.
                        ' SerialNumber is not in the column list, so the value button_AddNew_Click
                        ' gave the local row is not sent. LicenseNumber comes from the page
                        ' context, while DetectionUnit and its code come from form text boxes.
                        SqlString = "insert into  FL_LZDC (lightningstroke_Unitname,location_Address,GPS_E,GPS_N,GPS_H,Report_people,Report_people_tel,ReportContent,Report_Date,site_Name,site_Name_tel,site_situationIntroduction,lightningInjured_number,DirectLossAmount,IndirectPecuniaryLossAmount,BuildinglightningProofFacilitietheStatusQuo,Surroundings,EquipmentDamageSituation,LinesLightningProtection,EquipmentGrounded,FieldSamplingName,OtherConditions,DetectionUnit,DetectionUnit_Code,LicenseNumber) values ('" & QuoteSql(TextBox5.Text) & "', '" & QuoteSql(TextBox8.Text) & "','" & QuoteSql(ComboBox_gpse.Text) & "', '" & QuoteSql(ComboBox_gpsn.Text) & "', '" & QuoteSql(TextBox69.Text) & "', '" & QuoteSql(TextBox13.Text) & "', '" & QuoteSql(TextBox12.Text) & "', '" & QuoteSql(TextBox72.Text) & "', '" & QuoteSql(TextBox1.Text) & "', '" & QuoteSql(TextBox3.Text) & "', '" & QuoteSql(TextBox7.Text) & "', '" & QuoteSql(TextBox16.Text) & "', '" & QuoteSql(TextBox6.Text) & "', '" & QuoteSql(TextBox14.Text) & "', '" & QuoteSql(TextBox15.Text) & "','" & QuoteSql(TextBox11.Text) & "', '" & QuoteSql(TextBox17.Text) & "', '" & QuoteSql(TextBox18.Text) & "', '" & QuoteSql(TextBox70.Text) & "', '" & QuoteSql(TextBox71.Text) & "', '" & QuoteSql(TextBox78.Text) & "', '" & QuoteSql(TextBox79.Text) & "', '" & QuoteSql(TextBox_Detection.Text) & "', '" & QuoteSql(TextBox_DetectionCode.Text) & "','" & QuoteSql(LicenseNumber) & "')"
                        the_svc.EXE_SQL_CAL("", SqlString, txtMsg,
                                                    txtAffectRows, sp, False, True, Nothing, Province, DetectionUnit, LicenseNumber, sp1, True)
                    Case "Insert_dcfx"
                        ' Writes to FL_FZDC with its own column set and no detection-unit columns;
                        ' for example TextBox99 maps to lightningstroke_Unitname and TextBox21 to
                        ' lightningDeathtol.
                        SqlString = "insert into  FL_FZDC (lightningstroke_Unitname,location_Address,GPS_E,GPS_N,GPS_H,lightningInjured_number,lightningDeathtol,ReportContent,InvestigationandExploration_people,Investigation_date,DirectLossAmount,IndirectPecuniaryLossAmount,site_situationIntroduction,EquipmentDamageSituation,LightningReason,SurveyAndAnalysis,LicenseNumber) values ('" & QuoteSql(TextBox99.Text) & "', '" & QuoteSql(TextBox29.Text) & "','" & QuoteSql(ComboBox_gps_e.Text) & "', '" & QuoteSql(ComboBox_gps_n.Text) & "', '" & QuoteSql(TextBox30.Text) & "', '" & QuoteSql(TextBox20.Text) & "', '" & QuoteSql(TextBox21.Text) & "', '" & QuoteSql(TextBox31.Text) & "', '" & QuoteSql(TextBox24.Text) & "', '" & QuoteSql(TextBox23.Text) & "', '" & QuoteSql(TextBox25.Text) & "', '" & QuoteSql(TextBox26.Text) & "', '" & QuoteSql(TextBox28.Text) & "', '" & QuoteSql(TextBox32.Text) & "', '" & QuoteSql(TextBox54.Text) & "', '" & QuoteSql(TextBox44.Text) & "','" & QuoteSql(LicenseNumber) & "')"
                        the_svc.EXE_SQL_CAL("", SqlString, txtMsg,
                                                    txtAffectRows, sp, False, True, Nothing, Province, DetectionUnit, LicenseNumber, sp1, True)
                    Case "Insert_lzls"
                        ' The lzls insert fills only the short history columns, taking
                        ' Lightning_date from TextBox45, plus detection unit, code and licence.
                        SqlString = "insert into  FL_LZDC (lightningstroke_Unitname,location_Address,Lightning_date,lightningInjured_number,lightningDeathtol,DirectLossAmount,IndirectPecuniaryLossAmount,SurveyAndAnalysis,DetectionUnit,DetectionUnit_Code,LicenseNumber) values ('" & QuoteSql(TextBox27.Text) & "', '" & QuoteSql(TextBox50.Text) & "', '" & QuoteSql(TextBox45.Text) & "', '" & QuoteSql(TextBox55.Text) & "', '" & QuoteSql(TextBox56.Text) & "', '" & QuoteSql(TextBox57.Text) & "', '" & QuoteSql(TextBox58.Text) & "', '" & QuoteSql(TextBox49.Text) & "', '" & QuoteSql(TextBox_Detection2.Text) & "', '" & QuoteSql(TextBox_DetectionCode2.Text) & "','" & QuoteSql(LicenseNumber) & "')"
                        the_svc.EXE_SQL_CAL("", SqlString, txtMsg,
                                                    txtAffectRows, sp, False, True, Nothing, Province, DetectionUnit, LicenseNumber, sp1, True)
                    Case "Updatet_kcjl"
                        ' Updates the row whose SerialNumber matches the row selected in
                        ' FL_LZDCDataGrid, within the current licence. SelectedItem is indexed
                        ' late-bound by column name, so with nothing selected this line throws and
                        ' the exception reaches the caller.
                        SqlString = "update FL_LZDC set lightningstroke_Unitname='" & QuoteSql(TextBox5.Text) & "',location_Address ='" & QuoteSql(TextBox8.Text) & "',GPS_E='" & QuoteSql(ComboBox_gpse.Text) & "',GPS_N='" & QuoteSql(ComboBox_gpsn.Text) & "',GPS_H='" & QuoteSql(TextBox69.Text) & "',Report_people='" & QuoteSql(TextBox13.Text) & "',Report_people_tel='" & QuoteSql(TextBox12.Text) & "',ReportContent='" & QuoteSql(TextBox72.Text) & "',Report_Date ='" & QuoteSql(TextBox1.Text) & "',site_Name='" & QuoteSql(TextBox3.Text) & "',site_Name_tel='" & QuoteSql(TextBox7.Text) & "',site_situationIntroduction='" & QuoteSql(TextBox16.Text) & "',lightningInjured_number='" & QuoteSql(TextBox6.Text) & "',DirectLossAmount='" & QuoteSql(TextBox14.Text) & "',IndirectPecuniaryLossAmount='" & QuoteSql(TextBox15.Text) & "',BuildinglightningProofFacilitietheStatusQuo='" & QuoteSql(TextBox11.Text) & "',Surroundings='" & QuoteSql(TextBox17.Text) & "',EquipmentDamageSituation='" & QuoteSql(TextBox18.Text) & "',LinesLightningProtection='" & QuoteSql(TextBox70.Text) & "',EquipmentGrounded='" & QuoteSql(TextBox71.Text) & "',FieldSamplingName='" & QuoteSql(TextBox78.Text) & "',OtherConditions='" & QuoteSql(TextBox79.Text) & "',DetectionUnit='" & QuoteSql(TextBox_Detection.Text) & "',DetectionUnit_Code='" & QuoteSql(TextBox_DetectionCode.Text) & "' Where  SerialNumber =   '" & QuoteSql(FL_LZDCDataGrid.SelectedItem("SerialNumber").ToString) & "' and LicenseNumber='" & QuoteSql(LicenseNumber) & "'" & global_sql
                        the_svc.EXE_SQL_CAL("", SqlString, txtMsg,
                                                    txtAffectRows, sp, False, True, Nothing, Province, DetectionUnit, LicenseNumber, sp1, True)
                    Case "Update_dcfx"
                        ' Updates FL_FZDC, keyed by the row selected in FL_LZDCDataGrid1;
                        ' SerialNumber is compared as a quoted text literal, like every other
                        ' value.
                        SqlString = "update FL_FZDC set lightningstroke_Unitname='" & QuoteSql(TextBox99.Text) & "',location_Address =  '" & QuoteSql(TextBox29.Text) & "',GPS_E = '" & QuoteSql(ComboBox_gps_e.Text) & "',GPS_N =  '" & QuoteSql(ComboBox_gps_n.Text) & "',GPS_H =  '" & QuoteSql(TextBox30.Text) & "',lightningInjured_number =  '" & QuoteSql(TextBox20.Text) & "',lightningDeathtol =  '" & QuoteSql(TextBox21.Text) & "',ReportContent =  '" & QuoteSql(TextBox31.Text) & "',InvestigationandExploration_people =  '" & QuoteSql(TextBox24.Text) & "',Investigation_date =  '" & QuoteSql(TextBox23.Text) & "',DirectLossAmount =  '" & QuoteSql(TextBox25.Text) & "',IndirectPecuniaryLossAmount =  '" & QuoteSql(TextBox26.Text) & "',site_situationIntroduction =  '" & QuoteSql(TextBox28.Text) & "',EquipmentDamageSituation =  '" & QuoteSql(TextBox32.Text) & "',LightningReason =  '" & QuoteSql(TextBox54.Text) & "',SurveyAndAnalysis =  '" & QuoteSql(TextBox44.Text) & "' Where SerialNumber ='" & QuoteSql(FL_LZDCDataGrid1.SelectedItem("SerialNumber").ToString) & "' and LicenseNumber='" & QuoteSql(LicenseNumber) & "'" & global_sql
                        the_svc.EXE_SQL_CAL("", SqlString, txtMsg,
                                                    txtAffectRows, sp, False, True, Nothing, Province, DetectionUnit, LicenseNumber, sp1, True)
                    Case "Update_lzls"
                        ' Changes only the lzls fields, keyed by the row selected in
                        ' FL_LZDCDataGrid2; the detection-unit columns stay as they were.
                        SqlString = "update FL_LZDC set lightningstroke_Unitname =  '" & QuoteSql(TextBox27.Text) & "',location_Address =  '" & QuoteSql(TextBox50.Text) & "',Lightning_date =  '" & QuoteSql(TextBox45.Text) & "',lightningInjured_number =  '" & QuoteSql(TextBox55.Text) & "',lightningDeathtol =  '" & QuoteSql(TextBox56.Text) & "',DirectLossAmount =  '" & QuoteSql(TextBox57.Text) & "',IndirectPecuniaryLossAmount =  '" & QuoteSql(TextBox58.Text) & "',SurveyAndAnalysis =  '" & QuoteSql(TextBox49.Text) & "' Where SerialNumber ='" & QuoteSql(FL_LZDCDataGrid2.SelectedItem("SerialNumber").ToString) & "' and LicenseNumber='" & QuoteSql(LicenseNumber) & "'" & global_sql
                        the_svc.EXE_SQL_CAL("", SqlString, txtMsg,
                                                    txtAffectRows, sp, False, True, Nothing, Province, DetectionUnit, LicenseNumber, sp1, True)
                    Case "Delete_kcjl"
                        ' Each delete names its row by the SerialNumber selected in that tab's
                        ' grid and by the licence, so a row with the same SerialNumber under
                        ' another licence is left alone.
                        SqlString = "Delete From  FL_LZDC WHERE SerialNumber ='" & QuoteSql(FL_LZDCDataGrid.SelectedItem("SerialNumber").ToString) & "' and LicenseNumber='" & QuoteSql(LicenseNumber) & "'" & global_sql
                        the_svc.EXE_SQL_CAL("", SqlString, txtMsg,
                                                    txtAffectRows, sp, False, True, Nothing, Province, DetectionUnit, LicenseNumber, sp1, True)
                    Case "Delete_dcfx"
                        SqlString = "Delete From  FL_LZDC WHERE SerialNumber ='" & QuoteSql(FL_LZDCDataGrid1.SelectedItem("SerialNumber").ToString) & "' and LicenseNumber='" & QuoteSql(LicenseNumber) & "'" & global_sql
                        the_svc.EXE_SQL_CAL("", SqlString, txtMsg,
                                                   txtAffectRows, sp, False, True, Nothing, Province, DetectionUnit, LicenseNumber, sp1, True)
                    Case "Delete_lzls"
                        SqlString = "Delete From  FL_LZDC WHERE SerialNumber ='" & QuoteSql(FL_LZDCDataGrid2.SelectedItem("SerialNumber").ToString) & "' and LicenseNumber='" & QuoteSql(LicenseNumber) & "'" & global_sql
                        the_svc.EXE_SQL_CAL("", SqlString, txtMsg,
                                                    txtAffectRows, sp, False, True, Nothing, Province, DetectionUnit, LicenseNumber, sp1, True)
                End Select
        End Select
    End Sub

    ''' <summary>
    ''' True puts the first toolbar in browse mode (navigation, add, edit and delete on; save and
    ''' cancel off), and False reverses every one of these. TextBox_dq is made read-only in both
    ''' modes. When it holds "1", first and previous are turned off last, so they stay off even in
    ''' browse mode. The ByRef parameter is never assigned, so the caller's variable does not
    ''' change.
    ''' </summary>
    Private Sub Button_IsEnable(ByRef Other_isenable As Boolean)
        button_AddNew.IsEnabled = Other_isenable
        button_edit.IsEnabled = Other_isenable
        button_save.IsEnabled = Not (Other_isenable)
        button_cancel.IsEnabled = Not (Other_isenable)
        button_dele.IsEnabled = Other_isenable
        button_first.IsEnabled = Other_isenable
        Button_previous.IsEnabled = Other_isenable
        button_next.IsEnabled = Other_isenable
        button_last.IsEnabled = Other_isenable
        TextBox_dq.IsReadOnly = True
        If TextBox_dq.Text = "1" Then
            button_first.IsEnabled = False
            Button_previous.IsEnabled = False
        End If
    End Sub
    ''' <summary>
    ''' Same rules for the second toolbar, with TextBox4 as the box checked for "1".
    ''' </summary>
    Private Sub Button_IsEnable1(ByRef Other_isenable As Boolean)
        button_AddNew1.IsEnabled = Other_isenable
        button_edit1.IsEnabled = Other_isenable
        button_save1.IsEnabled = Not (Other_isenable)
        button_cancel1.IsEnabled = Not (Other_isenable)
        button_dele1.IsEnabled = Other_isenable
        button_first1.IsEnabled = Other_isenable
        Button_previous1.IsEnabled = Other_isenable
        button_next1.IsEnabled = Other_isenable
        button_last1.IsEnabled = Other_isenable

        TextBox4.IsReadOnly = True
        If TextBox4.Text = "1" Then
            button_first1.IsEnabled = False
            Button_previous1.IsEnabled = False
        End If
    End Sub
    ''' <summary>
    ''' Same rules for the third toolbar, with TextBox74 as the box checked for "1".
    ''' </summary>
    Private Sub Button_IsEnable2(ByRef Other_isenable As Boolean)
        button_AddNew2.IsEnabled = Other_isenable
        button_edit2.IsEnabled = Other_isenable
        button_save2.IsEnabled = Not (Other_isenable)
        button_cancel2.IsEnabled = Not (Other_isenable)
        button_dele2.IsEnabled = Other_isenable
        button_first2.IsEnabled = Other_isenable
        Button_previous2.IsEnabled = Other_isenable
        button_next2.IsEnabled = Other_isenable
        button_last2.IsEnabled = Other_isenable

        TextBox74.IsReadOnly = True
        If TextBox74.Text = "1" Then
            button_first2.IsEnabled = False
            Button_previous2.IsEnabled = False
        End If
    End Sub
    '锁定控件（面板）

    Private Sub is_edit1(ByVal isedit1 As Boolean)
        ' True blocks mouse input to the first grid, so the selected row, which updates and
        ' deletes read, cannot change during an edit; False gives input back.
        Me.Cursor = Cursors.Wait
        FL_LZDCDataGrid.IsHitTestVisible = Not (isedit1)
        Me.Cursor = Cursors.Arrow
    End Sub
    ''' <summary>
    ''' Same lock for the second grid, which Update_dcfx and Delete_dcfx read their SerialNumber
    ''' from.
    ''' </summary>
    Private Sub is_edit2(ByVal isedit2 As Boolean)
        Me.Cursor = Cursors.Wait
        FL_LZDCDataGrid1.IsHitTestVisible = Not (isedit2)
        Me.Cursor = Cursors.Arrow
    End Sub
    ''' <summary>
    ''' Unlike the other two, this also passes the flag to Is_Edit for Grid5 before locking the
    ''' third grid.
    ''' </summary>
    Private Sub is_edit3(ByVal isedit3 As Boolean)
        Me.Cursor = Cursors.Wait
        Is_Edit(Grid5, isedit3)
        FL_LZDCDataGrid2.IsHitTestVisible = Not (isedit3)
        Me.Cursor = Cursors.Arrow
    End Sub

    ''' <summary>
    ''' Starts adding a kcjl record. It unlocks the first form, disables the other two tabs so the
    ''' user stays on this one, and appends and selects a blank row in LZDC_Basic. It then locks the
    ''' grid and puts the first toolbar into edit mode, which turns on save and cancel.
    ''' </summary>
    Private Sub button_AddNew_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles button_AddNew.Click
        Me.Cursor = Cursors.Wait
        isaddoredit = 1
        Is_Edit(WrapPanel34, True)
        kcjl.IsEnabled = True
        dcfx.IsEnabled = False
        lzls.IsEnabled = False
        ' A select must already have filled LZDC_Basic, because NewRow needs Tables(0).
        ' Window_Loaded fills it only when LZDC_SelectedTab is 1, 2 or 3.
        Dim nr_AddNew As DataRow = LZDC_Basic.Tables(0).NewRow
        ' SerialNumber is the row count plus one: with 4 rows loaded, the new row gets 5. The
        ' value lives only in the local row, because Insert_kcjl does not send this column.
        nr_AddNew("SerialNumber") = LZDC_Basic.Tables(0).Rows.Count + 1
        ' The code comes from the page context rather than from TextBox_DetectionCode, which the
        ' insert reads.
        nr_AddNew("DetectionUnit_Code") = DetectionUnit_Code
        LZDC_Basic.Tables(0).Rows.Add(nr_AddNew)
        ' In an unsorted view the added row is last, so Items.Count - 1 selects it: with 5 items
        ' that is index 4.
        FL_LZDCDataGrid.SelectedIndex = FL_LZDCDataGrid.Items.Count - 1

        ' The grid is locked only after the selection is made, so the user cannot move the
        ' selection off the new row.
        is_edit1(True)
        Button_IsEnable(False)
        Me.Cursor = Cursors.Arrow
    End Sub
End Class
