Imports System.Windows.Media
Imports System.Data.SqlClient
Imports torlanix.SVC

Imports Microsoft.Reporting.WinForms
Imports MapInfo.Mapping
Imports MapInfo.Data

Partial Public Class Page_FLSJSH_YSJC_ProjectArchives
    Inherits System.Windows.Controls.Page
#Region "1：通用属性"
#Region "1-1：声明通用属性"
    '声明web服务
    ''' <summary>
    ''' Nothing until assigned. Reading its Rows or Columns before a fill throws
    ''' NullReferenceException.
    ''' </summary>
    Dim dt As System.Data.DataTable
    Dim DaSet As System.Data.DataSet
    Dim basic As System.Data.DataSet
    Dim isaddoredit_1 As String '判断是新增还是修改
    '配置通用连接对象
    Dim Conn1 As System.Data.SqlClient.SqlConnection
    Dim Command1 As System.Data.SqlClient.SqlCommand
    Dim ada1 As System.Data.SqlClient.SqlDataAdapter
    Dim Conn2 As System.Data.SqlClient.SqlConnection
    Dim Command2 As System.Data.SqlClient.SqlCommand
    Dim ada2 As System.Data.SqlClient.SqlDataAdapter
    Dim Conn3 As System.Data.SqlClient.SqlConnection
    Dim Command3 As System.Data.SqlClient.SqlCommand
    Dim ada3 As System.Data.SqlClient.SqlDataAdapter
    Dim Conn4 As System.Data.SqlClient.SqlConnection
    Dim Command4 As System.Data.SqlClient.SqlCommand
    Dim ada4 As System.Data.SqlClient.SqlDataAdapter
    Dim Conn5 As System.Data.SqlClient.SqlConnection
    Dim Command5 As System.Data.SqlClient.SqlCommand
    Dim ada5 As System.Data.SqlClient.SqlDataAdapter
    Dim Conn6 As System.Data.SqlClient.SqlConnection
    Dim Command6 As System.Data.SqlClient.SqlCommand
    Dim ada6 As System.Data.SqlClient.SqlDataAdapter
    Dim Conn7 As System.Data.SqlClient.SqlConnection
    Dim Command7 As System.Data.SqlClient.SqlCommand
    Dim ada7 As System.Data.SqlClient.SqlDataAdapter
    ''' <summary>
    ''' Kept as a field next to the seventh connection set, so its tables stay readable after the
    ''' adapter has filled it and the method has returned.
    ''' </summary>
    Dim c_ds7 As System.Data.DataSet
    Dim ReportTitleName As String '报表标题名称
    ''' <summary>
    ''' This is the only Public field declared here, so code outside the page can read or set it at
    ''' any time.
    ''' </summary>
    Public FileType As String
    ''' <summary>
    ''' Int16 like SJSHSubNumber, so the same rule applies: a value above 32767, such as 32768,
    ''' throws OverflowException on assignment rather than wrapping around.
    ''' </summary>
    Dim SJSHNumber As Int16
    Dim SJSHSubNumber As Int16
    ''' <summary>
    ''' With no As clause this field is typed Object. Anything stored in it is boxed, and reads have
    ''' to be converted before they can be used as a number or a string.
    ''' </summary>
    Dim Approvalstatus
    ''' <summary>
    ''' Nothing until constructed, like the other object fields on this page.
    ''' </summary>
    Dim cdo As Class_DataOpt
    Dim DaSet1 As System.Data.DataSet
    Dim DaSet2 As System.Data.DataSet
    '声明变量
    Dim strSQL_Select As String
    Dim strSQL_Insert As String
    Dim strSQL_Update As String
    ''' <summary>
    ''' Guid is a structure, so these key fields can never hold Nothing. An unset key cannot be
    ''' found with an Is Nothing test and has to be tracked some other way.
    ''' </summary>
    Dim SiteID As System.Guid '声明主键
    Dim ConvertGuid As System.Guid
    Dim SiteYearID As System.Guid '声明主键
    Dim ConvertGuid1 As System.Guid
    Dim SiteYearID_YH As System.Guid
    Dim ConvertGuid2 As System.Guid
    Dim Inster_StrValue As String
    ''' <summary>
    ''' Boolean fields start as False. Until they are assigned, every permission on this page reads
    ''' as denied.
    ''' </summary>
    Dim Limits_Addnew As Boolean
    Dim Limits_Edit As Boolean
    Dim Limits_Delete As Boolean
    Dim Limits_View As Boolean
    Dim Limits_Print As Boolean
    Dim Limits_Statistics As Boolean
    Dim Limits_sh As Boolean
    Dim Limits_Pz As Boolean
    Dim Limits_QZ As Boolean
    Dim Limits_LQ As Boolean '定义有利取证菜单 2013.02.27
    ''' <summary>
    ''' A String field starts as Nothing, not as an empty string. Code that compares or splits it
    ''' before it is assigned must allow for Nothing.
    ''' </summary>
    Dim Limits_ReportType As String

    ''' <summary>
    ''' Nothing until constructed. Members of this object cannot be called before an instance is
    ''' assigned.
    ''' </summary>
    Dim code39 As Code39
    Dim StrReporttype As String '定义报表类型
    Dim StrBarCode As String '定义报表条码
    Dim ReportTypeName As String '定义报表名称
    ''' <summary>
    ''' Int16 holds only -32768 to 32767. A row count of 40000 converted into this field throws
    ''' OverflowException, because Visual Basic checks integer overflow by default.
    ''' </summary>
    Dim IS_Exist_count As Int16
    Dim strExist As String
    ''' <summary>
    ''' String fields start as Nothing. Concatenating Nothing in Visual Basic yields an empty
    ''' contribution, but calling a member such as Trim on it throws.
    ''' </summary>
    Dim strStateTag As String
    Dim strStateName As String
    Dim sql As String
#End Region
#End Region

    ''' <summary>
    ''' WithEvents lets methods bind to these controls through Handles clauses. Assigning a new
    ''' instance to one of these fields moves those handlers to the new object and detaches them
    ''' from the old one.
    ''' </summary>
    Friend WithEvents Border_Title As System.Windows.Controls.Border
    Friend WithEvents Label_SJSHReportTitle As System.Windows.Controls.Label
    Friend WithEvents Grid_Main As System.Windows.Controls.Grid
    Friend WithEvents TabControl1 As System.Windows.Controls.TabControl
    Friend WithEvents TabItem_tblItem As System.Windows.Controls.TabItem
    Friend WithEvents Border3 As System.Windows.Controls.Border
    Friend WithEvents ScrollViewer1 As System.Windows.Controls.ScrollViewer
    Friend WithEvents WrapPanel_tblItem As System.Windows.Controls.WrapPanel
    Friend WithEvents Expander_Find As System.Windows.Controls.Expander
    Friend WithEvents WrapPanel19 As System.Windows.Controls.WrapPanel
    Friend WithEvents WrapPanel21 As System.Windows.Controls.WrapPanel
    Friend WithEvents Label52 As System.Windows.Controls.Label
    Friend WithEvents WrapPanel23 As System.Windows.Controls.WrapPanel
    Friend WithEvents Label45 As System.Windows.Controls.Label
    Friend WithEvents TextBox5 As System.Windows.Controls.TextBox
    Friend WithEvents Button_FLSJSHC_Accounting As System.Windows.Controls.Button
    Friend WithEvents Button_FLSJSH_Contract As System.Windows.Controls.Button
    Friend WithEvents Button_FLSJSH_Report As System.Windows.Controls.Button
    Friend WithEvents WrapPanel_States1 As System.Windows.Controls.WrapPanel
    Friend WithEvents Label51 As System.Windows.Controls.Label
    Friend WithEvents WrapPanel22 As System.Windows.Controls.WrapPanel
    Friend WithEvents Label44 As System.Windows.Controls.Label
    Friend WithEvents TextBox4 As System.Windows.Controls.TextBox
    Friend WithEvents Button_FLYSJC_Accounting As System.Windows.Controls.Button
    Friend WithEvents Button_FLYSJC_Contract As System.Windows.Controls.Button
    Friend WithEvents Button_FLYSJC_Report As System.Windows.Controls.Button
    Friend WithEvents WrapPanel2 As System.Windows.Controls.WrapPanel
    Friend WithEvents Label_ItemName As System.Windows.Controls.Label
    Friend WithEvents label31 As System.Windows.Controls.Label
    Friend WithEvents TextBox_ItemName As System.Windows.Controls.TextBox
    Friend WithEvents TextBox_ItemID As System.Windows.Controls.TextBox
    Friend WithEvents TextBox_UseType As System.Windows.Controls.TextBox
    Friend WithEvents TextBox_CreatTime As System.Windows.Controls.TextBox
    Friend WithEvents TextBox_Department As System.Windows.Controls.TextBox
    Friend WithEvents WrapPanel4 As System.Windows.Controls.WrapPanel
    Friend WithEvents Label_ItemDescribe As System.Windows.Controls.Label
    Friend WithEvents label32 As System.Windows.Controls.Label
    Friend WithEvents TextBox_ItemDescribe As System.Windows.Controls.TextBox
    Friend WithEvents WrapPanel05 As System.Windows.Controls.WrapPanel
    Friend WithEvents Label2 As System.Windows.Controls.Label
    Friend WithEvents Label23 As System.Windows.Controls.Label
    Friend WithEvents TextBox_Province As System.Windows.Controls.TextBox
    Friend WithEvents Label3 As System.Windows.Controls.Label
    Friend WithEvents TextBox_City As System.Windows.Controls.TextBox
    Friend WithEvents Label5 As System.Windows.Controls.Label
    Friend WithEvents TextBox_District As System.Windows.Controls.TextBox
    Friend WithEvents Label6 As System.Windows.Controls.Label
    Friend WithEvents Button_Pro As System.Windows.Controls.Button
    Friend WithEvents Label24 As System.Windows.Controls.Label
    Friend WithEvents TextBox_ItemAddress As System.Windows.Controls.TextBox
    Friend WithEvents WrapPanel07 As System.Windows.Controls.WrapPanel
    Friend WithEvents Label20 As System.Windows.Controls.Label
    Friend WithEvents TextBox_SiteGPS_N As System.Windows.Controls.TextBox
    Friend WithEvents Label7 As System.Windows.Controls.Label
    Friend WithEvents Label21 As System.Windows.Controls.Label
    Friend WithEvents TextBox_SiteGPS_E As System.Windows.Controls.TextBox
    Friend WithEvents Label9 As System.Windows.Controls.Label
    Friend WithEvents Label22 As System.Windows.Controls.Label
    Friend WithEvents TextBox_SiteGPS_H As System.Windows.Controls.TextBox
    Friend WithEvents Label10 As System.Windows.Controls.Label
    Friend WithEvents Button_map As System.Windows.Controls.Button
    Friend WithEvents WrapPanel08 As System.Windows.Controls.WrapPanel
    Friend WithEvents Label1 As System.Windows.Controls.Label
    Friend WithEvents TextBox_BrContactPerson As System.Windows.Controls.TextBox
    Friend WithEvents Label36 As System.Windows.Controls.Label
    Friend WithEvents TextBox_BrContactPerson_TEL As System.Windows.Controls.TextBox
    Friend WithEvents Label37 As System.Windows.Controls.Label
    Friend WithEvents TextBox_BrContactPerson_TEL1 As System.Windows.Controls.TextBox
    Friend WithEvents WrapPanel10 As System.Windows.Controls.WrapPanel
    Friend WithEvents Label_UnitConstruction As System.Windows.Controls.Label
    Friend WithEvents label34 As System.Windows.Controls.Label
    Friend WithEvents TextBox_UnitConstruction As System.Windows.Controls.TextBox
    Friend WithEvents Label_UnitCAddress As System.Windows.Controls.Label
    Friend WithEvents TextBox_UnitCAddress As System.Windows.Controls.TextBox
    Friend WithEvents WrapPanel12 As System.Windows.Controls.WrapPanel
    Friend WithEvents Label_UnitCPName As System.Windows.Controls.Label
    Friend WithEvents Label69 As System.Windows.Controls.Label
    Friend WithEvents TextBox_UnitCPName As System.Windows.Controls.TextBox
    Friend WithEvents Label_UnitCPPhone As System.Windows.Controls.Label
    Friend WithEvents Label98 As System.Windows.Controls.Label
    Friend WithEvents TextBox_UnitCPPhone As System.Windows.Controls.TextBox
    Friend WithEvents Label_UnitCPMPhone As System.Windows.Controls.Label
    Friend WithEvents Label99 As System.Windows.Controls.Label
    Friend WithEvents TextBox_UnitCPMPhone As System.Windows.Controls.TextBox
    Friend WithEvents WrapPanel13 As System.Windows.Controls.WrapPanel
    Friend WithEvents Label_UnitCEngineer As System.Windows.Controls.Label
    Friend WithEvents TextBox_UnitCEngineer As System.Windows.Controls.TextBox
    Friend WithEvents Label_UnitCEPhone As System.Windows.Controls.Label
    Friend WithEvents TextBox_UnitCEPhone As System.Windows.Controls.TextBox
    Friend WithEvents WrapPanel11 As System.Windows.Controls.WrapPanel
    Friend WithEvents Label_UnitPerson As System.Windows.Controls.Label
    Friend WithEvents TextBox_UnitPerson As System.Windows.Controls.TextBox
    Friend WithEvents Label_UnitPPhone As System.Windows.Controls.Label
    Friend WithEvents TextBox_UnitPPhone As System.Windows.Controls.TextBox
    Friend WithEvents WrapPanel14 As System.Windows.Controls.WrapPanel
    Friend WithEvents Label_UnitDesgin As System.Windows.Controls.Label
    Friend WithEvents Label56 As System.Windows.Controls.Label
    Friend WithEvents TextBox_UnitDesgin As System.Windows.Controls.TextBox
    Friend WithEvents Label_UnitDAddress As System.Windows.Controls.Label
    Friend WithEvents TextBox_UnitDAddress As System.Windows.Controls.TextBox
    Friend WithEvents WrapPanel16 As System.Windows.Controls.WrapPanel
    Friend WithEvents Label_UnitDLevel As System.Windows.Controls.Label
    Friend WithEvents TextBox_UnitDLevel As System.Windows.Controls.TextBox
    Friend WithEvents Label_UnitDLevelNo As System.Windows.Controls.Label
    Friend WithEvents TextBox_UnitDLevelNo As System.Windows.Controls.TextBox
    Friend WithEvents WrapPanel17 As System.Windows.Controls.WrapPanel
    Friend WithEvents Label_UnitDPName As System.Windows.Controls.Label
    Friend WithEvents TextBox_UnitDPName As System.Windows.Controls.TextBox
    Friend WithEvents Label__UnitDPPhone As System.Windows.Controls.Label
    Friend WithEvents TextBox_UnitDPPhone As System.Windows.Controls.TextBox
    Friend WithEvents Label_DPMPhone As System.Windows.Controls.Label
    Friend WithEvents TextBox_DPMPhone As System.Windows.Controls.TextBox
    Friend WithEvents WrapPanel18 As System.Windows.Controls.WrapPanel
    Friend WithEvents Label_UnitDDName As System.Windows.Controls.Label
    Friend WithEvents TextBox_UnitDDName As System.Windows.Controls.TextBox
    Friend WithEvents Label_DDPhone As System.Windows.Controls.Label
    Friend WithEvents TextBox_DDPhone As System.Windows.Controls.TextBox
    Friend WithEvents Label_UnitDDNo As System.Windows.Controls.Label
    Friend WithEvents TextBox_UnitDDNo As System.Windows.Controls.TextBox
    Friend WithEvents Label38 As System.Windows.Controls.Label
    Friend WithEvents TextBox_BUnit As System.Windows.Controls.TextBox
    Friend WithEvents WrapPanel_ConstructUnit_Peson As System.Windows.Controls.WrapPanel
    Friend WithEvents Label39 As System.Windows.Controls.Label
    Friend WithEvents TextBox11 As System.Windows.Controls.TextBox
    Friend WithEvents Label40 As System.Windows.Controls.Label
    Friend WithEvents TextBox12 As System.Windows.Controls.TextBox
    Friend WithEvents Label71 As System.Windows.Controls.Label
    Friend WithEvents TextBox13 As System.Windows.Controls.TextBox
    Friend WithEvents WrapPanel50 As System.Windows.Controls.WrapPanel
    Friend WithEvents Label_GroundFloors As System.Windows.Controls.Label
    Friend WithEvents TextBox_GroundFloors As System.Windows.Controls.TextBox
    Friend WithEvents Label_UndergroundFloors As System.Windows.Controls.Label
    Friend WithEvents TextBox_UndergroundFloors As System.Windows.Controls.TextBox
    Friend WithEvents Label_Rooms As System.Windows.Controls.Label
    Friend WithEvents TextBox_Rooms As System.Windows.Controls.TextBox
    Friend WithEvents WrapPanel49 As System.Windows.Controls.WrapPanel
    Friend WithEvents Label_AllArea As System.Windows.Controls.Label
    Friend WithEvents TextBox_AllArea As System.Windows.Controls.TextBox
    Friend WithEvents Label_AllBuiltArea As System.Windows.Controls.Label
    Friend WithEvents TextBox_AllBuiltArea As System.Windows.Controls.TextBox
    Friend WithEvents Label_BuildNum As System.Windows.Controls.Label
    Friend WithEvents TextBox_BuildNum As System.Windows.Controls.TextBox
    Friend WithEvents WrapPanel70 As System.Windows.Controls.WrapPanel
    Friend WithEvents Label_ProjctNature As System.Windows.Controls.Label
    Friend WithEvents TextBox_ProjctNature As System.Windows.Controls.TextBox
    Friend WithEvents ComboBox_ProjctNature As System.Windows.Controls.ComboBox
    Friend WithEvents Label_UseFunction As System.Windows.Controls.Label
    Friend WithEvents Label46 As System.Windows.Controls.Label
    Friend WithEvents TextBox_UseFunction As System.Windows.Controls.TextBox
    Friend WithEvents ComboBox_UseFunction As System.Windows.Controls.ComboBox
    Friend WithEvents Label19 As System.Windows.Controls.Label
    Friend WithEvents Label96 As System.Windows.Controls.Label
    Friend WithEvents TextBox_UseCategory As System.Windows.Controls.TextBox
    Friend WithEvents Button_UseCategory As System.Windows.Controls.Button
    Friend WithEvents TextBox_UseCategoryID As System.Windows.Controls.TextBox
    Friend WithEvents WrapPanel7 As System.Windows.Controls.WrapPanel
    Friend WithEvents Label_ItemStartDate As System.Windows.Controls.Label
    Friend WithEvents TextBox_ItemStartDate As System.Windows.Controls.TextBox
    ''' <summary>
    ''' The DatePicker and the TextBox next to it are separate controls. Nothing declared here keeps
    ''' their values in step, so each one has to be set when the date changes.
    ''' </summary>
    Friend WithEvents DatePicker_ItemStartDate As System.Windows.Controls.DatePicker
    Friend WithEvents Label_ItemEndDate As System.Windows.Controls.Label
    Friend WithEvents TextBox_ItemEndDate As System.Windows.Controls.TextBox
    Friend WithEvents DatePicker_ItemEndDate As System.Windows.Controls.DatePicker
    Friend WithEvents WrapPanel55 As System.Windows.Controls.WrapPanel
    Friend WithEvents Label_ProjectProfile As System.Windows.Controls.Label
    Friend WithEvents Button_SJSH_DetectionUnit As System.Windows.Controls.Button
    Friend WithEvents Expander9 As System.Windows.Controls.Expander
    Friend WithEvents WrapPanel78 As System.Windows.Controls.WrapPanel
    Friend WithEvents WrapPanel80 As System.Windows.Controls.WrapPanel
    ''' <summary>
    ''' WPF makes radio buttons mutually exclusive within their parent panel unless GroupName is
    ''' set. Moving either of these into another panel lets both be checked at once.
    ''' </summary>
    Friend WithEvents RadioButton_SJSH_Table As System.Windows.Controls.RadioButton
    Friend WithEvents RadioButton_SJSH_Histogram As System.Windows.Controls.RadioButton
    Friend WithEvents WrapPanel79 As System.Windows.Controls.WrapPanel
    Friend WithEvents Button_SJPJ_Find As System.Windows.Controls.Button
    Friend WithEvents TextBlock_SH_FindStatus As System.Windows.Controls.TextBlock
    Friend WithEvents Border8 As System.Windows.Controls.Border
    Friend WithEvents TabControl4 As System.Windows.Controls.TabControl
    Friend WithEvents TabItem1 As System.Windows.Controls.TabItem
    Friend WithEvents Grid10 As System.Windows.Controls.Grid
    ''' <summary>
    ''' ReportViewer is a Windows Forms control, so it has to sit inside a WindowsFormsHost to
    ''' appear in this WPF page. The hosted control draws above any WPF content that overlaps it.
    ''' </summary>
    Friend WithEvents WindowsFormsHost4 As System.Windows.Forms.Integration.WindowsFormsHost
    ''' <summary>
    ''' WinForms controls must be used from the thread that created their host. Calls into the
    ''' report viewer from a background thread need to be marshalled back to the UI thread.
    ''' </summary>
    Friend WithEvents ReportViewer3 As Microsoft.Reporting.WinForms.ReportViewer
    Friend WithEvents TabItem7 As System.Windows.Controls.TabItem
    Friend WithEvents Grid11 As System.Windows.Controls.Grid
    ''' <summary>
    ''' Same hosting rule as WindowsFormsHost4. This viewer needs its own host, because one
    ''' WindowsFormsHost carries a single child control.
    ''' </summary>
    Friend WithEvents WindowsFormsHost5 As System.Windows.Forms.Integration.WindowsFormsHost
    Friend WithEvents ReportViewer4 As Microsoft.Reporting.WinForms.ReportViewer
    Friend WithEvents TabItem_Page As System.Windows.Controls.TabItem
    Friend WithEvents Grid7 As System.Windows.Controls.Grid

End Class
