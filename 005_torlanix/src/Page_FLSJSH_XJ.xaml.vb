Imports System.Data.SqlClient  '引用SQL数据库类
Imports C1.WPF.FlexGrid '引用表格类
Imports C1.WPF.C1Chart  '引用图表控件
Imports C1.WPF.Excel '导出Excel需要
Imports C1.WPF.DataGrid  '按sheet导出

Imports TxDocumentServer  '添加报表自动化需要的引用
Imports TXTextControl
Imports TXTextControl.Server
Imports TXTextControl.DocumentServer
Imports TXTextControl.DocumentServer.OLE
Imports TXTextControl.DocumentServer.Layout
Imports TXTextControl.DocumentServer.PlaceholderFields
Imports C1.WPF.PdfViewer
Imports System.Windows.Threading
Imports System.Management
Imports System.Runtime.InteropServices
Imports System.Drawing
Imports System.Drawing.Imaging
Imports System.Printing.PrintQueue
Imports System.Printing

Imports C1.C1Excel

Imports System.Windows.Markup



Imports System.Windows.Forms.DataVisualization.Charting
Imports TXTextControl.DocumentServerExtensions.CompoundDocumentFormat.Contents

Partial Public Class Page_FLSJSH_XJ
    Inherits System.Windows.Controls.Page

    ''' <summary>
    ''' Public, so any code holding a reference to the page can assign it at any time; like every
    ''' reference field here it is Nothing until set, and String.IsNullOrEmpty treats that the same
    ''' as an empty value.
    ''' </summary>
    Public strSubGid As String
    ''' <summary>
    ''' Read as text, so a test against it matches only when spelling and case agree exactly with
    ''' the assigned value, because VB "=" on strings compares ordinally under the default Option
    ''' Compare Binary.
    ''' </summary>
    Public CommentsType As String  '是否跳转到标记内容的标志

#Region "定义"

    ''' <summary>
    ''' DataSet fields start as Nothing and must be created with New before SqlDataAdapter.Fill can
    ''' load into them; Fill adds rows to an existing table of the same name rather than replacing
    ''' them, so refilling without Clear doubles rows unless that table has a primary key.
    ''' </summary>
    Dim sjsh_bsic As DataSet   '全局基本信息数据集
    ''' <summary>
    ''' Kept apart from sjsh_bsic, so the two sets of tables load and clear independently; Clear on
    ''' one leaves the other's rows untouched.
    ''' </summary>
    Dim sjsh_subbsic As DataSet   '全局基本信息数据集 工程
    ''' <summary>
    ''' A DataSet keeps its rows in memory after the connection closes, so values read from it
    ''' reflect the last Fill, not the current database contents.
    ''' </summary>
    Dim test_hiden As DataSet   '全局隐藏字段数据集
    ''' <summary>
    ''' A WPF Window that has been closed cannot be shown again; Show or ShowDialog after Close
    ''' raises InvalidOperationException, so each display needs a new instance, and Close must run
    ''' on the thread that owns the window.
    ''' </summary>
    Dim LoadWindow As System.Windows.Window
    Dim AddCopy_T As String
    ''' <summary>
    ''' One field reused for every message, so its content is whatever the last writer left; set it
    ''' right before each use rather than relying on an earlier value.
    ''' </summary>
    Dim Msg As String   '消息框变量
    ''' <summary>
    ''' Three independent string markers: setting one leaves the other two unchanged, and each is
    ''' Nothing on a new page instance, so a test for any specific value is False until assigned.
    ''' </summary>
    Dim isaddoredit_1 As String
    Dim isaddoredit_2 As String
    Dim isaddoredit_3 As String

    ''' <summary>
    ''' A SqlConnection created from this string while it is still Nothing gets an empty
    ''' ConnectionString, and Open then raises InvalidOperationException, so it must be filled
    ''' before any of Conn1 to Conn7 is opened.
    ''' </summary>
    Dim ConnString As String '本地数据库连接字符串连接参数
    ''' <summary>
    ''' SqlConnection, SqlCommand and SqlDataAdapter are IDisposable. A connection held in a field
    ''' and left open is not returned to the pool until Close or Dispose is called. The same applies
    ''' to Conn2 through Conn7.
    ''' </summary>
    Dim Conn1 As SqlConnection  '建立连接对象1
    ''' <summary>
    ''' A SqlCommand runs on whatever its Connection property holds; the shared digit in the names
    ''' does not tie Command1 to Conn1. CommandTimeout defaults to 30 seconds, after which execution
    ''' or Fill raises a SqlException.
    ''' </summary>
    Dim Command1 As SqlCommand  '命令对象
    ''' <summary>
    ''' SqlDataAdapter.Fill opens a closed connection and closes it again afterwards, but it leaves
    ''' an already open connection open.
    ''' </summary>
    Dim ada1 As SqlDataAdapter  '适配器
    ''' <summary>
    ''' Reusing one DataSet across queries keeps tables from earlier fills unless they are removed
    ''' or the set is replaced; Fill without a table name names its tables Table, Table1 and so on.
    ''' </summary>
    Dim c_ds As DataSet  '数据集 

    ''' <summary>
    ''' A separate connection object: one SqlConnection allows only one open SqlDataReader at a time
    ''' unless MultipleActiveResultSets is enabled in the connection string, and a second connection
    ''' is not subject to that limit.
    ''' </summary>
    Dim Conn2 As SqlConnection  '建立连接对象2
    ''' <summary>
    ''' Parameters stay in a command's Parameters collection across executions, so a reused command
    ''' needs Parameters.Clear before the same names are added again; a duplicate name makes
    ''' execution fail with a SqlException.
    ''' </summary>
    Dim Command2 As SqlCommand  '命令对象
    ''' <summary>
    ''' Fill uses only SelectCommand; Update needs InsertCommand, UpdateCommand and DeleteCommand,
    ''' or an attached SqlCommandBuilder, before rows changed in the DataSet can be written back.
    ''' </summary>
    Dim ada2 As SqlDataAdapter  '适配器
    ''' <summary>
    ''' Paired by position with Conn2, Command2 and ada2; there is no c_ds2 field.
    ''' </summary>
    Dim c_ds1 As DataSet  '数据集 

    ''' <summary>
    ''' Calling Open on a connection that is already open raises InvalidOperationException, so code
    ''' reusing this field must check State before opening it again.
    ''' </summary>
    Dim Conn3 As SqlConnection  '建立连接对象3
    ''' <summary>
    ''' ExecuteNonQuery returns the number of rows affected by INSERT, UPDATE and DELETE and -1 for
    ''' other statements, so a result of 0 means a write matched no row.
    ''' </summary>
    Dim Command3 As SqlCommand  '命令对象
    ''' <summary>
    ''' Fill returns the count of rows added or refreshed; a query with no rows still yields a table
    ''' with its columns, so an empty result shows as Rows.Count = 0 rather than a missing table.
    ''' </summary>
    Dim ada3 As SqlDataAdapter  '适配器
    ''' <summary>
    ''' When one CommandText holds several SELECT statements, Fill loads them in order into Table,
    ''' Table1, Table2, so Tables(0) is always the first result set.
    ''' </summary>
    Dim c_ds3 As DataSet  '数据集

    ''' <summary>
    ''' Each connection is its own object, but connections built from the same connection string
    ''' draw from one shared pool, so the pool is common even though the fields are not.
    ''' </summary>
    Dim Conn4 As SqlConnection  '建立连接对象4
    ''' <summary>
    ''' ExecuteScalar returns the first column of the first row, Nothing when no row comes back, and
    ''' DBNull.Value when that cell is NULL; both cases need handling before a conversion.
    ''' </summary>
    Dim Command4 As SqlCommand  '命令对象
    ''' <summary>
    ''' MissingSchemaAction defaults to Add, so Fill creates columns from the query but no primary
    ''' key; Rows.Find on the filled table needs AddWithKey or a key set by hand.
    ''' </summary>
    Dim ada4 As SqlDataAdapter  '适配器
    ''' <summary>
    ''' NULL columns arrive in a DataRow as DBNull.Value; CStr or CInt on it raises
    ''' InvalidCastException, so test with IsDBNull or Convert.IsDBNull first.
    ''' </summary>
    Dim c_ds4 As DataSet  '数据集 

    ''' <summary>
    ''' A SqlException from Open, for example when the server cannot be reached, leaves State as
    ''' Closed, so the same object can be opened again after the failure.
    ''' </summary>
    Dim Conn5 As SqlConnection  '建立连接对象5
    ''' <summary>
    ''' With CommandType set to StoredProcedure, CommandText is a procedure name; the default Text
    ''' treats it as a SQL batch.
    ''' </summary>
    Dim Command5 As SqlCommand  '命令对象
    ''' <summary>
    ''' An adapter built from query text plus a connection creates its own SelectCommand that keeps
    ''' a reference to that connection, so closing the connection affects this adapter too.
    ''' </summary>
    Dim ada5 As SqlDataAdapter  '适配器
    ''' <summary>
    ''' DataSet.Clear removes the rows of every table but keeps tables and column definitions;
    ''' Tables.Clear removes the tables themselves.
    ''' </summary>
    Dim c_ds5 As DataSet  '数据集 

    ''' <summary>
    ''' A transaction begun with BeginTransaction on another connection does not cover commands run
    ''' on this one; work that must commit or roll back together needs a single connection.
    ''' </summary>
    Dim Conn6 As SqlConnection  '建立连接对象6
    ''' <summary>
    ''' On a connection with a pending transaction, a command must have its Transaction property set
    ''' to that transaction, or execution raises InvalidOperationException.
    ''' </summary>
    Dim Command6 As SqlCommand  '命令对象
    ''' <summary>
    ''' AcceptChangesDuringFill is True by default, so rows loaded by Fill start with RowState
    ''' Unchanged and only later edits are sent by Update.
    ''' </summary>
    Dim ada6 As SqlDataAdapter  '适配器
    ''' <summary>
    ''' GetChanges on a DataSet returns Nothing, not an empty set, when no row has been added,
    ''' edited or deleted, so its result needs a Nothing check.
    ''' </summary>
    Dim c_ds6 As DataSet  '数据集

    ''' <summary>
    ''' Seventh and last connection field; each one needs its own Close, since closing one does not
    ''' affect the others.
    ''' </summary>
    Dim Conn7 As SqlConnection  '建立连接对象7
    ''' <summary>
    ''' ExecuteReader returns a SqlDataReader that keeps the connection busy until the reader is
    ''' closed; CommandBehavior.CloseConnection also closes the connection when the reader closes.
    ''' </summary>
    Dim Command7 As SqlCommand  '命令对象
    ''' <summary>
    ''' FillSchema loads only column definitions and keys, without rows, for cases where a table's
    ''' structure is needed before any data.
    ''' </summary>
    Dim ada7 As SqlDataAdapter  '适配器
    ''' <summary>
    ''' DataSet.Merge copies rows from another set into this one, matching them by primary key when
    ''' the tables have one and appending them otherwise.
    ''' </summary>
    Dim c_ds7 As DataSet  '数据集

    ''' <summary>
    ''' Integer field that starts at 0 on every new page instance; it keeps its value between calls
    ''' on the same instance but not across instances.
    ''' </summary>
    Dim SerialNumber_Save As Integer  '序列号暂存数

    ''' <summary>
    ''' Nothing until assigned; concatenating it with &amp; yields just the other operand, while
    ''' calling a method such as Trim on it raises NullReferenceException.
    ''' </summary>
    Dim ReportTitleName As String    '报告标题名称
    ''' <summary>
    ''' Public, so other code can set it from outside the page; the page sees whatever value was
    ''' assigned last, with no check at assignment.
    ''' </summary>
    Public FileType As String  '报告类型标识

    ''' <summary>
    ''' Int16 holds -32768 to 32767. Converting a larger number into it, or adding past the limit,
    ''' raises OverflowException.
    ''' </summary>
    Dim SJSHNumber As Int16  '审核主表序号
    ''' <summary>
    ''' Same Int16 range limit as SJSHNumber.
    ''' </summary>
    Dim SJSHSubNumber As Int16  '审核子项序号
    ''' <summary>
    ''' As a field it is Nothing until an instance is created, and any member call before that
    ''' raises NullReferenceException.
    ''' </summary>
    Dim cdo As Class_DataOpt   '数据操作类
    Dim dt As DataTable
    ''' <summary>
    ''' A DataTable belongs to one DataSet at a time; adding a table that already sits in another
    ''' set, such as between DaSet, DaSet1 and DaSet2, raises ArgumentException unless it is removed
    ''' first or copied with Copy.
    ''' </summary>
    Dim DaSet As DataSet
    Dim DaSet1 As DataSet
    Dim DaSet2 As DataSet

    ''' <summary>
    ''' Boolean fields start False, so each permission below counts as denied until it is assigned.
    ''' </summary>
    Dim Limits_Addnew As Boolean '新增权限
    ''' <summary>
    ''' The permissions are independent Booleans: a True Limits_Edit does not imply Limits_View, so
    ''' every action must test its own flag.
    ''' </summary>
    Dim Limits_Edit As Boolean  '修改权限
    Dim Limits_Delete As Boolean '删除权限
    Dim Limits_View As Boolean '查看权限
    Dim Limits_Print As Boolean '打印权限
    Dim Limits_Statistics As Boolean '导出Excel报表权限
    Dim Limits_sh As Boolean '审核权限
    Dim Limits_Pz As Boolean '批准权限
    Dim Limits_QZ As Boolean '签章权限
    Dim Limits_LQ As Boolean  '领取权限
    ''' <summary>
    ''' Positions in this string are read as single characters; any index must be below its Length,
    ''' since Substring or Chars beyond the end raises an exception, and a Nothing value raises
    ''' NullReferenceException.
    ''' </summary>
    Dim Limits_ReportType As String  '用于控制站点业务权限、站点年度权限、报告类型的左侧目录，是或否。如：1010011001101000....


    Dim StrBarCode As String   '条码标示
    ''' <summary>
    ''' A field separate from the TextBox_SJSH_ReportTypeName control; updating one does not update
    ''' the other.
    ''' </summary>
    Dim ReportTypeName As String    '报告类型
    Dim Read_The_Net_Type As String  '获取当前登录账户所属的单位 （公司）
 

#End Region

    ''' <summary>
    ''' Win32 GetCursorPos writes the cursor position into pt in physical screen pixels, not WPF
    ''' device-independent units. Convert it, for example with PointFromScreen, before comparing it
    ''' with element coordinates. The structure passed must be two 32-bit integers, x then y, to
    ''' match the native layout. A False result means the call failed and pt was not filled. The
    ''' function is Shared, so it needs no page instance.
    ''' </summary>
    <DllImport("user32.dll", EntryPoint:="GetCursorPos", CharSet:=CharSet.Auto)> Public Shared Function GetCursorPos(ByRef pt As System.Drawing.Point) As Boolean
    End Function

    ''' <summary>
    ''' OleDbCommandBuilder builds Insert, Update and Delete commands only for an OleDbDataAdapter
    ''' whose SelectCommand reads a single table with a primary key or unique column; it cannot be
    ''' attached to the SqlDataAdapter fields, which use SqlCommandBuilder.
    ''' </summary>
    Dim builder As OleDb.OleDbCommandBuilder

    ''' <summary>
    ''' Friend WithEvents lets methods with a Handles clause receive these controls' events; VB
    ''' wraps each such field in a property, so assigning a new control moves those handlers to it
    ''' and assigning Nothing detaches them.
    ''' </summary>
    Friend WithEvents Border3 As System.Windows.Controls.Border
    ''' <summary>
    ''' A ScrollViewer gives its content unlimited height when scrolling vertically, so an
    ''' Auto-height child grows instead of shrinking; BringIntoView on an element inside scrolls
    ''' that element into view.
    ''' </summary>
    Friend WithEvents ScrollViewer1 As System.Windows.Controls.ScrollViewer
    Friend WithEvents Label3 As System.Windows.Controls.Label
    Friend WithEvents Label5 As System.Windows.Controls.Label
    Friend WithEvents Label21 As System.Windows.Controls.Label
    Friend WithEvents Label22 As System.Windows.Controls.Label
    Friend WithEvents Label23 As System.Windows.Controls.Label
    Friend WithEvents Label24 As System.Windows.Controls.Label
    Friend WithEvents Label25 As System.Windows.Controls.Label
    Friend WithEvents Label107 As System.Windows.Controls.Label
    Friend WithEvents Label7 As System.Windows.Controls.Label
    Friend WithEvents WrapPanel63 As System.Windows.Controls.WrapPanel
    Friend WithEvents Label1 As System.Windows.Controls.Label
    Friend WithEvents Border_fx As System.Windows.Controls.Border
    Friend WithEvents TextBlock_fx As System.Windows.Controls.TextBlock
    ''' <summary>
    ''' WrapPanel lays children left to right and starts a new row when width runs out;
    ''' Visibility.Collapsed removes a child from the layout, while Hidden keeps its space.
    ''' </summary>
    Friend WithEvents WrapPanel_Line1 As System.Windows.Controls.WrapPanel
    Friend WithEvents WrapPanel2 As System.Windows.Controls.WrapPanel
    ''' <summary>
    ''' A string set as a Label's Content treats its first underscore as an access-key marker and
    ''' hides it, so data containing "_" shows altered unless the underscore is doubled.
    ''' </summary>
    Friend WithEvents Label_ItemName As System.Windows.Controls.Label
    Friend WithEvents label31 As System.Windows.Controls.Label
    Friend WithEvents WrapPanel4 As System.Windows.Controls.WrapPanel
    ''' <summary>
    ''' Label.Content is an Object: it is Nothing until set, so reading it with ToString needs a
    ''' check first, and DBNull placed in it displays as an empty string.
    ''' </summary>
    Friend WithEvents Label_ItemDescribe As System.Windows.Controls.Label
    Friend WithEvents label32 As System.Windows.Controls.Label
    Friend WithEvents WrapPanel38 As System.Windows.Controls.WrapPanel
    Friend WithEvents Label_ItemAddress As System.Windows.Controls.Label
    Friend WithEvents label33 As System.Windows.Controls.Label
    Friend WithEvents WrapPanel36 As System.Windows.Controls.WrapPanel
    Friend WithEvents Label_ProjctNature As System.Windows.Controls.Label
    Friend WithEvents Label41 As System.Windows.Controls.Label
    Friend WithEvents Label_ItemStages As System.Windows.Controls.Label
    Friend WithEvents Label84 As System.Windows.Controls.Label
    Friend WithEvents Label_AuditFee As System.Windows.Controls.Label
    Friend WithEvents Label85 As System.Windows.Controls.Label
    Friend WithEvents WrapPanel33 As System.Windows.Controls.WrapPanel
    ''' <summary>
    ''' A date written into a Label through ToString uses the current culture's format unless a
    ''' format string is given, so the shown text can differ between machines.
    ''' </summary>
    Friend WithEvents Label_DesignTime As System.Windows.Controls.Label
    Friend WithEvents Label42 As System.Windows.Controls.Label
    Friend WithEvents Label_Structure As System.Windows.Controls.Label
    Friend WithEvents Label86 As System.Windows.Controls.Label
    Friend WithEvents Label18 As System.Windows.Controls.Label
    Friend WithEvents Label87 As System.Windows.Controls.Label
    Friend WithEvents Grid6 As System.Windows.Controls.Grid
    Friend WithEvents WrapPanel50 As System.Windows.Controls.WrapPanel
    Friend WithEvents Label_GroundFloors As System.Windows.Controls.Label
    Friend WithEvents Label43 As System.Windows.Controls.Label
    Friend WithEvents Label70 As System.Windows.Controls.Label
    Friend WithEvents WrapPanel37 As System.Windows.Controls.WrapPanel
    Friend WithEvents Label_EvaluationData As System.Windows.Controls.Label
    Friend WithEvents Label71 As System.Windows.Controls.Label
    ''' <summary>
    ''' Text is a String; an ID held here must go through Integer.TryParse or similar before use as
    ''' a number, and an empty box fails that parsing.
    ''' </summary>
    Friend WithEvents TextBox_SJSH_tblMaterialItemID As System.Windows.Controls.TextBox
    Friend WithEvents TextBox_MataerialID As System.Windows.Controls.TextBox
    Friend WithEvents WrapPanel35 As System.Windows.Controls.WrapPanel
    Friend WithEvents Label_Means As System.Windows.Controls.Label
    Friend WithEvents Label72 As System.Windows.Controls.Label
    Friend WithEvents WrapPanel59 As System.Windows.Controls.WrapPanel
    Friend WithEvents Label_WeatherConditions As System.Windows.Controls.Label
    Friend WithEvents Label73 As System.Windows.Controls.Label
    Friend WithEvents TextBox17 As System.Windows.Controls.TextBox
    Friend WithEvents TextBox18 As System.Windows.Controls.TextBox
    Friend WithEvents WrapPanel60 As System.Windows.Controls.WrapPanel
    Friend WithEvents Label_LightningConditions As System.Windows.Controls.Label
    Friend WithEvents Label74 As System.Windows.Controls.Label
    Friend WithEvents TextBox20 As System.Windows.Controls.TextBox
    Friend WithEvents TextBox21 As System.Windows.Controls.TextBox
    Friend WithEvents Label_LightningRisk As System.Windows.Controls.Label
    Friend WithEvents Label75 As System.Windows.Controls.Label
    Friend WithEvents TextBox23 As System.Windows.Controls.TextBox
    Friend WithEvents TextBox24 As System.Windows.Controls.TextBox
    Friend WithEvents WrapPanel62 As System.Windows.Controls.WrapPanel
    Friend WithEvents Label_Environment As System.Windows.Controls.Label
    Friend WithEvents Label76 As System.Windows.Controls.Label
    Friend WithEvents TextBox26 As System.Windows.Controls.TextBox
    Friend WithEvents TextBox27 As System.Windows.Controls.TextBox
    Friend WithEvents Label_GeneralComments As System.Windows.Controls.Label
    ''' <summary>
    ''' Labe77 is a different field from Label77; each name refers only to its own control.
    ''' </summary>
    Friend WithEvents Labe77 As System.Windows.Controls.Label
    Friend WithEvents WrapPanel69 As System.Windows.Controls.WrapPanel
    Friend WithEvents Label2 As System.Windows.Controls.Label
    Friend WithEvents Label78 As System.Windows.Controls.Label
    Friend WithEvents WrapPanel44 As System.Windows.Controls.WrapPanel
    Friend WithEvents Label_Remarks As System.Windows.Controls.Label
    Friend WithEvents Label83 As System.Windows.Controls.Label
    Friend WithEvents Label_SerialNumber As System.Windows.Controls.Label
    Friend WithEvents Label_ItemDetectionUnit As System.Windows.Controls.Label
    Friend WithEvents Label81 As System.Windows.Controls.Label
    Friend WithEvents Label82 As System.Windows.Controls.Label
    Friend WithEvents Label93 As System.Windows.Controls.Label
    Friend WithEvents WrapPanel_Flow As System.Windows.Controls.WrapPanel
    Friend WithEvents Label11 As System.Windows.Controls.Label
    Friend WithEvents Label12 As System.Windows.Controls.Label
    Friend WithEvents Label13 As System.Windows.Controls.Label
    Friend WithEvents Label14 As System.Windows.Controls.Label
    Friend WithEvents Label_CX As System.Windows.Controls.Label
    ''' <summary>
    ''' A DataGridTextColumn shows and edits cells only through its Binding; without one it displays
    ''' nothing, and its Header is unrelated to the bound property name.
    ''' </summary>
    Friend WithEvents ItemNameColumn As System.Windows.Controls.DataGridTextColumn
    ''' <summary>
    ''' A ContextMenu sits in its own visual tree, so ElementName bindings inside it do not reach
    ''' the page; it takes its DataContext from its PlacementTarget when it opens.
    ''' </summary>
    Friend WithEvents SJSH_tblSubItemMenu As System.Windows.Controls.ContextMenu
    ''' <summary>
    ''' A MenuItem raises Click only while IsEnabled is True; a disabled item still shows, greyed.
    ''' </summary>
    Friend WithEvents SJSH_tblSubItemMenu_Add As System.Windows.Controls.MenuItem
    Friend WithEvents SubItemContentColumn As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents SUBItemAddressColumn As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents Grid2 As System.Windows.Controls.Grid
    Friend WithEvents wrapPanel_SubMenu As System.Windows.Controls.WrapPanel
    Friend WithEvents Border_Count1 As System.Windows.Controls.Border
    Friend WithEvents WrapPanel30 As System.Windows.Controls.WrapPanel
    Friend WithEvents TextBlock3 As System.Windows.Controls.TextBlock
    Friend WithEvents Border4 As System.Windows.Controls.Border
    Friend WithEvents ScrollViewer2 As System.Windows.Controls.ScrollViewer
    Friend WithEvents WrapPanel22 As System.Windows.Controls.WrapPanel
    Friend WithEvents Label35 As System.Windows.Controls.Label
    Friend WithEvents Label36 As System.Windows.Controls.Label
    Friend WithEvents Label37 As System.Windows.Controls.Label
    ''' <summary>
    ''' Click is a routed event; a handler that sets e.Handled stops it bubbling further to parent
    ''' elements.
    ''' </summary>
    Friend WithEvents Button_Sub_FlowView As System.Windows.Controls.Button
    Friend WithEvents WrapPanel68 As System.Windows.Controls.WrapPanel
    Friend WithEvents Label39 As System.Windows.Controls.Label
    Friend WithEvents Label40 As System.Windows.Controls.Label
    Friend WithEvents Label108 As System.Windows.Controls.Label
    Friend WithEvents Label110 As System.Windows.Controls.Label
    Friend WithEvents Label111 As System.Windows.Controls.Label
    Friend WithEvents Label113 As System.Windows.Controls.Label
    Friend WithEvents WrapPanel64 As System.Windows.Controls.WrapPanel
    Friend WithEvents Label10 As System.Windows.Controls.Label
    Friend WithEvents Border_Subfx As System.Windows.Controls.Border
    Friend WithEvents TextBlock_Subfx As System.Windows.Controls.TextBlock
    Friend WithEvents WrapPanel65 As System.Windows.Controls.WrapPanel
    Friend WithEvents WrapPanel21 As System.Windows.Controls.WrapPanel
    Friend WithEvents Label_SubItemName As System.Windows.Controls.Label
    Friend WithEvents WrapPanel23 As System.Windows.Controls.WrapPanel
    Friend WithEvents Label_SubItemContent As System.Windows.Controls.Label
    Friend WithEvents WrapPanel74 As System.Windows.Controls.WrapPanel
    Friend WithEvents Label_SubItemAddress As System.Windows.Controls.Label
    Friend WithEvents WrapPanel41 As System.Windows.Controls.WrapPanel
    Friend WithEvents Label_SubItemDescribe As System.Windows.Controls.Label
    Friend WithEvents WrapPanel26 As System.Windows.Controls.WrapPanel
    Friend WithEvents Label_DrawingNum As System.Windows.Controls.Label
    Friend WithEvents WrapPanel27 As System.Windows.Controls.WrapPanel
    Friend WithEvents Label_SubProjctNature As System.Windows.Controls.Label
    Friend WithEvents Label20 As System.Windows.Controls.Label
    Friend WithEvents Label_UsingProperties As System.Windows.Controls.Label
    Friend WithEvents WrapPanel43 As System.Windows.Controls.WrapPanel
    Friend WithEvents Label_LWH As System.Windows.Controls.Label
    Friend WithEvents Label_Structrue As System.Windows.Controls.Label
    Friend WithEvents Label_LightningType As System.Windows.Controls.Label
    Friend WithEvents WrapPanel28 As System.Windows.Controls.WrapPanel
    Friend WithEvents Label_BuiltUpArea As System.Windows.Controls.Label
    Friend WithEvents Label_AreaCovered As System.Windows.Controls.Label
    Friend WithEvents Label_UnitNumber As System.Windows.Controls.Label
    Friend WithEvents WrapPanel45 As System.Windows.Controls.WrapPanel
    Friend WithEvents Label_FlorrUp As System.Windows.Controls.Label
    Friend WithEvents Label_FloorDown As System.Windows.Controls.Label
    Friend WithEvents Label_BuildingNumber As System.Windows.Controls.Label
    Friend WithEvents WrapPanel320 As System.Windows.Controls.WrapPanel
    Friend WithEvents Label101 As System.Windows.Controls.Label
    Friend WithEvents Label103 As System.Windows.Controls.Label
    Friend WithEvents Label102 As System.Windows.Controls.Label
    Friend WithEvents WrapPanel15 As System.Windows.Controls.WrapPanel
    Friend WithEvents Label104 As System.Windows.Controls.Label
    Friend WithEvents Label105 As System.Windows.Controls.Label
    Friend WithEvents Label106 As System.Windows.Controls.Label
    Friend WithEvents WrapPanel29 As System.Windows.Controls.WrapPanel
    Friend WithEvents Label_SubItemStartDate As System.Windows.Controls.Label
    Friend WithEvents Label_SubItemEndDate As System.Windows.Controls.Label
    Friend WithEvents WrapPanel_Comments As System.Windows.Controls.WrapPanel
    Friend WithEvents Label_Comments As System.Windows.Controls.Label
    Friend WithEvents TextBox_MCommentsID As System.Windows.Controls.TextBox
    Friend WithEvents TextBox_tblSubCommentsSubItemID As System.Windows.Controls.TextBox
    Friend WithEvents WrapPanel47 As System.Windows.Controls.WrapPanel
    Friend WithEvents Label_DesignModifySituation As System.Windows.Controls.Label
    Friend WithEvents WrapPanel53 As System.Windows.Controls.WrapPanel
    Friend WithEvents Label_RepeatOpinion As System.Windows.Controls.Label
    Friend WithEvents WrapPanel46 As System.Windows.Controls.WrapPanel
    Friend WithEvents Label_SubRemarks As System.Windows.Controls.Label
    Friend WithEvents Label79 As System.Windows.Controls.Label
    Friend WithEvents Label80 As System.Windows.Controls.Label
    Friend WithEvents Label90 As System.Windows.Controls.Label
    Friend WithEvents Label91 As System.Windows.Controls.Label
    Friend WithEvents TextBox_SubitemReportStatus As System.Windows.Controls.TextBox
    Friend WithEvents Label92 As System.Windows.Controls.Label
    Friend WithEvents WrapPanel19 As System.Windows.Controls.WrapPanel
    ''' <summary>
    ''' IsEnabled False blocks Click and greys the button; Visibility Collapsed hides it and removes
    ''' its space from the layout.
    ''' </summary>
    Friend WithEvents Button_SHXM As System.Windows.Controls.Button
    Friend WithEvents Button_tblComments As System.Windows.Controls.Button
    Friend WithEvents Label77 As System.Windows.Controls.Label
    Friend WithEvents Label9 As System.Windows.Controls.Label
    Friend WithEvents WrapPanel5 As System.Windows.Controls.WrapPanel
    ''' <summary>
    ''' x:Name values must be unique across the page, so columns showing the same data in different
    ''' grids carry suffixes such as 1, 2 or 3.
    ''' </summary>
    Friend WithEvents IDColumn As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents SequenceNumberColumn As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents ReportTypeIDColumn As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents ReportTypeNameColumn As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents ItemCategory1Column As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents Itemcategory2Column As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents AuditProjectColumn As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents ItemSortColumn As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents SpecificationRequirementsColumn As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents DesignRequirementsColumn As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents ConclusionColumn As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents TemplateTagColumn As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents WrapPanel72 As System.Windows.Controls.WrapPanel
    Friend WithEvents Label_EvaluationAudit As System.Windows.Controls.Label
    Friend WithEvents Label_EvaluationReview As System.Windows.Controls.Label
    Friend WithEvents Label_EvaluationApprovalDate As System.Windows.Controls.Label
    Friend WithEvents WrapPanel73 As System.Windows.Controls.WrapPanel
    Friend WithEvents Label_ReviewAudit As System.Windows.Controls.Label
    Friend WithEvents Label_ReviewReview As System.Windows.Controls.Label
    Friend WithEvents Label_ReviewApprovalDate As System.Windows.Controls.Label
    Friend WithEvents WrapPanel66 As System.Windows.Controls.WrapPanel
    Friend WithEvents WrapPanel_SubFlow As System.Windows.Controls.WrapPanel
    Friend WithEvents Label11Sub As System.Windows.Controls.Label
    Friend WithEvents Label12Sub As System.Windows.Controls.Label
    Friend WithEvents Label13Sub As System.Windows.Controls.Label
    Friend WithEvents Label14Sub As System.Windows.Controls.Label
    Friend WithEvents Label15Sub As System.Windows.Controls.Label
    Friend WithEvents Label16Sub As System.Windows.Controls.Label
    Friend WithEvents Label17Sub As System.Windows.Controls.Label
    Friend WithEvents Label114 As System.Windows.Controls.Label
    Friend WithEvents Label_SubDataAddnew_Operator As System.Windows.Controls.Label
    Friend WithEvents Label_SubDataAddnew_StartTime As System.Windows.Controls.Label
    Friend WithEvents Label_SubDataAddnew_StopTime As System.Windows.Controls.Label
    Friend WithEvents Label_SubDataAddnew_Computer As System.Windows.Controls.Label
    Friend WithEvents WrapPanel_XM As System.Windows.Controls.WrapPanel
    Friend WithEvents TextBlock1 As System.Windows.Controls.TextBlock
    Friend WithEvents TempLateIDColumn As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents ItemCategory2Column1 As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents ApprovalItemColumn As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents DesignSColumn As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents ConclusionColumn1 As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents TempLateTagColumn1 As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents IDColumn1 As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents ContentIDColumn As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents SubItemIDColumn As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents EvaluationColumn As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents VerifierColumn As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents ApprovedByColumn As System.Windows.Controls.DataGridTextColumn
    ''' <summary>
    ''' A DataGridTemplateColumn has no Binding, so clicking its header sorts only when
    ''' SortMemberPath is set, and copying its cells needs ClipboardContentBinding.
    ''' </summary>
    Friend WithEvents ApprovalDateColumn As System.Windows.Controls.DataGridTemplateColumn
    Friend WithEvents UploadTagColumn As System.Windows.Controls.DataGridTextColumn
    ''' <summary>
    ''' Also a template column, with the same sorting and clipboard rules as ApprovalDateColumn.
    ''' </summary>
    Friend WithEvents UploadTimeColumn As System.Windows.Controls.DataGridTemplateColumn
    Friend WithEvents UploadStateColumn As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents UploadUserColumn As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents DetectionUnit_CodeColumn As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents DetectionUnitColumn As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents Upload_machineColumn As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents SubItemNOColumn As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents ItemCategory1Column1 As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents SpecificationsColumn As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents WrapPanel25 As System.Windows.Controls.WrapPanel
    Friend WithEvents WrapPanel67 As System.Windows.Controls.WrapPanel
    Friend WithEvents Border6 As System.Windows.Controls.Border
    Friend WithEvents Grid5 As System.Windows.Controls.Grid
    Friend WithEvents DataGridTextColumn2 As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents DataGridTextColumn3 As System.Windows.Controls.DataGridTextColumn
    ''' <summary>
    ''' The ContextMenu used with MenuItem2 and MenuItem3; it is opened separately from
    ''' SJSH_tblSubItemMenu and has its own items, so enabling an item in one menu does not change
    ''' the other.
    ''' </summary>
    Friend WithEvents ContextMenu2 As System.Windows.Controls.ContextMenu
    Friend WithEvents MenuItem2 As System.Windows.Controls.MenuItem
    Friend WithEvents MenuItem3 As System.Windows.Controls.MenuItem
    Friend WithEvents Grid3 As System.Windows.Controls.Grid
    ''' <summary>
    ''' A TabControl keeps only the selected TabItem's content in the visual tree, so controls on
    ''' other tabs exist as objects but are not laid out; ActualWidth and ActualHeight read 0 until
    ''' the tab is first shown.
    ''' </summary>
    Friend WithEvents TabItem_SJSH_Edit As System.Windows.Controls.TabItem
    Friend WithEvents Border5 As System.Windows.Controls.Border
    Friend WithEvents Grid4 As System.Windows.Controls.Grid
    Friend WithEvents Border7 As System.Windows.Controls.Border
    Friend WithEvents WrapPanel20 As System.Windows.Controls.WrapPanel
    ''' <summary>
    ''' IsExpanded decides whether the content shows; collapsed content keeps its values, so
    ''' controls inside remain readable while hidden.
    ''' </summary>
    Friend WithEvents Expander1 As System.Windows.Controls.Expander
    Friend WithEvents WrapPanel24 As System.Windows.Controls.WrapPanel
    Friend WithEvents WrapPanel71 As System.Windows.Controls.WrapPanel
    Friend WithEvents Label4 As System.Windows.Controls.Label
    Friend WithEvents WrapPanel75 As System.Windows.Controls.WrapPanel
    Friend WithEvents Label27 As System.Windows.Controls.Label
    ''' <summary>
    ''' Expanded and Collapsed fire whenever IsExpanded changes, including changes made from code,
    ''' not only clicks by the user.
    ''' </summary>
    Friend WithEvents Expander8 As System.Windows.Controls.Expander
    Friend WithEvents WrapPanel76 As System.Windows.Controls.WrapPanel
    Friend WithEvents WrapPanel_SJSH_LB As System.Windows.Controls.WrapPanel
    Friend WithEvents Label28 As System.Windows.Controls.Label
    Friend WithEvents TextBox_SJSH_ReportTypeName As System.Windows.Controls.TextBox
    ''' <summary>
    ''' With nothing chosen, SelectedItem is Nothing and SelectedIndex is -1; Text holds the
    ''' displayed string, which for an editable box can be text that is not in the list.
    ''' </summary>
    Friend WithEvents ComboBox_SJSH_ReportTypeName As System.Windows.Controls.ComboBox
    Friend WithEvents WrapPanel_SJSH_XZ As System.Windows.Controls.WrapPanel
    Friend WithEvents Label29 As System.Windows.Controls.Label
    Friend WithEvents TextBox_SJSH_XZ As System.Windows.Controls.TextBox
    ''' <summary>
    ''' SelectionChanged also fires when the selection is cleared or the items source is replaced,
    ''' so a handler may see SelectedItem as Nothing.
    ''' </summary>
    Friend WithEvents ComboBox_SJSH_XZ As System.Windows.Controls.ComboBox
    Friend WithEvents WrapPanel_SJSH_DetectionUnit As System.Windows.Controls.WrapPanel
    Friend WithEvents Label30 As System.Windows.Controls.Label
    Friend WithEvents TextBox_SJSH_DetectionUnit As System.Windows.Controls.TextBox
    Friend WithEvents Button_SJSH_DetectionUnit As System.Windows.Controls.Button
    Friend WithEvents Expander9 As System.Windows.Controls.Expander
    Friend WithEvents WrapPanel78 As System.Windows.Controls.WrapPanel
    Friend WithEvents WrapPanel80 As System.Windows.Controls.WrapPanel
    ''' <summary>
    ''' IsChecked is Nullable(Of Boolean), so tests compare it with True; RadioButtons sharing a
    ''' parent without a GroupName uncheck each other automatically.
    ''' </summary>
    Friend WithEvents RadioButton_SJSH_Table As System.Windows.Controls.RadioButton
    Friend WithEvents WrapPanel79 As System.Windows.Controls.WrapPanel
    ''' <summary>
    ''' Setting TextBlock.Text from a background thread raises InvalidOperationException; such
    ''' updates go through Dispatcher.Invoke or BeginInvoke from System.Windows.Threading.
    ''' </summary>
    Friend WithEvents TextBlock_SH_FindStatus As System.Windows.Controls.TextBlock
    Friend WithEvents Border8 As System.Windows.Controls.Border
    ''' <summary>
    ''' SelectionChanged is a routed event that also bubbles up from ComboBox and DataGrid children
    ''' inside the tabs, so a handler here must check e.OriginalSource before reacting.
    ''' </summary>
    Friend WithEvents TabControl4 As System.Windows.Controls.TabControl
    Friend WithEvents Grid10 As System.Windows.Controls.Grid
    ''' <summary>
    ''' Same overlap rule as WindowsFormsHost3.
    ''' </summary>
    Friend WithEvents WindowsFormsHost4 As System.Windows.Forms.Integration.WindowsFormsHost
    Friend WithEvents TabItem7 As System.Windows.Controls.TabItem
    Friend WithEvents Grid11 As System.Windows.Controls.Grid
    ''' <summary>
    ''' Same overlap rule as WindowsFormsHost3.
    ''' </summary>
    Friend WithEvents WindowsFormsHost5 As System.Windows.Forms.Integration.WindowsFormsHost
    ''' <summary>
    ''' A WinForms ReportViewer appears in WPF only as the Child of a WindowsFormsHost; with
    ''' LocalReport, each ReportDataSource name must match a dataset name in the report definition,
    ''' and RefreshReport must run after the data sources change.
    ''' </summary>
    Friend WithEvents ReportViewer4 As Microsoft.Reporting.WinForms.ReportViewer
    Friend WithEvents TabItem_Page As System.Windows.Controls.TabItem
    Friend WithEvents Grid7 As System.Windows.Controls.Grid
    ''' <summary>
    ''' When ItemsSource is a DataView, each SelectedItem is a DataRowView and its Row property
    ''' gives the DataRow; SelectedItem is Nothing when no row is selected.
    ''' </summary>
    Friend WithEvents SJSH_tblSubItemDataGrid1 As System.Windows.Controls.DataGrid
    ''' <summary>
    ''' A column's IsReadOnly blocks edits to that column alone; DataGrid.IsReadOnly set to True
    ''' blocks every column whatever their own setting.
    ''' </summary>
    Friend WithEvents SubItemIDColumn1 As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents ItemIDColumn As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents SubItemNameColumn As System.Windows.Controls.DataGridTextColumn
    ''' <summary>
    ''' A template column, whereas SubItemContentColumn is a DataGridTextColumn; they are separate
    ''' objects, and a DataGridColumn can belong to only one DataGrid at a time.
    ''' </summary>
    Friend WithEvents SubItemContentColumn1 As System.Windows.Controls.DataGridTemplateColumn
    Friend WithEvents SUBItemAddressColumn1 As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents EvaluationBasisColumn As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents DrawingNumColumn As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents UseTypeColumn As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents LWHColumn As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents LightningTypeColumn As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents BuiltUpAreaColumn As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents AreaCoveredColumn As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents UsingPropertiesColumn As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents StoreyColumn As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents UnitNumColumn As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents SubItemDescribeColumn As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents _OperatorColumn As System.Windows.Controls.DataGridTextColumn
    ''' <summary>
    ''' Because this is a template column, its shown text comes from the bindings inside its
    ''' CellTemplate, so date formatting is set there rather than on the column.
    ''' </summary>
    Friend WithEvents SubItemStartDateColumn As System.Windows.Controls.DataGridTemplateColumn
    Friend WithEvents SubItemEndDateColumn As System.Windows.Controls.DataGridTemplateColumn
    Friend WithEvents SubItemStatusColumn As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents ProjctNatureColumn As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents FillInDateColumn As System.Windows.Controls.DataGridTemplateColumn
    Friend WithEvents EvaluationRecordsColumn As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents AdditionalRecordsColumn As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents UnitNumberColumn As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents BuildingNumberColumn As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents FloorUpColumn As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents FloorDownColumn As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents RemarksColumn As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents CommentsColumn As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents SubItemNOColumn1 As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents UploadTagColumn1 As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents UploadTimeColumn1 As System.Windows.Controls.DataGridTemplateColumn
    Friend WithEvents UploadStateColumn1 As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents UploadUserColumn1 As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents ApprovalstatusColumn As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents WhetherIssueColumn As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents ReportStatusColumn As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents TheLastTimeColumn As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents DetectionUnit_CodeColumn1 As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents Upload_machineColumn1 As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents _StructureColumn As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents DesignModifySituationColumn As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents RepeatOpinionColumn As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents EvaluationAuditColumn As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents EvaluationReviewColumn As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents EvaluationApprovalDateColumn As System.Windows.Controls.DataGridTemplateColumn
    Friend WithEvents ReviewAuditColumn As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents ReviewReviewColumn As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents ReviewApprovalDateColumn As System.Windows.Controls.DataGridTemplateColumn
    Friend WithEvents SubItem_EvaluationResultColumn As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents Sub_UseCategoryColumn As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents DataAddnew_OperatorColumn As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents DataAddnew_StartTimeColumn As System.Windows.Controls.DataGridTemplateColumn
    Friend WithEvents DataAddnew_StopTimeColumn As System.Windows.Controls.DataGridTemplateColumn
    Friend WithEvents DataAddnew_ComputerColumn As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents SubmitTimeColumn As System.Windows.Controls.DataGridTemplateColumn
    Friend WithEvents CurrentStatusTagColumn As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents CurrentStatusColumn As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents FlowNameColumn As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents TimeLimitColumn As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents RemainingProgressColumn As System.Windows.Controls.DataGridTextColumn
    ''' <summary>
    ''' A text column bound to a String property sorts as text, so "10" comes before "9"; numeric
    ''' order needs a numeric bound property.
    ''' </summary>
    Friend WithEvents SubItem_IncreaseNoColumn As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents Sub_UseCategoryIDColumn As System.Windows.Controls.DataGridTextColumn
    ''' <summary>
    ''' AutoGenerateColumns defaults to True on a WPF DataGrid, so once ItemsSource is set,
    ''' properties with no declared column get extra columns unless it is turned off.
    ''' </summary>
    Friend WithEvents SJSH_tblItemDataGrid1 As System.Windows.Controls.DataGrid
    Friend WithEvents ItemIDColumn1 As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents BarCodeColumn As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents ItemCodeColumn As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents ItemNoColumn As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents ItemStagesColumn As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents DesingTimeColumn As System.Windows.Controls.DataGridTextColumn
    ''' <summary>
    ''' AcceptTimeColumn, EvaluationTimeColumn, ApprovalDateColumn1 and the item start and end date
    ''' columns are template columns, with the sorting and clipboard rules that apply to any
    ''' DataGridTemplateColumn.
    ''' </summary>
    Friend WithEvents AcceptTimeColumn As System.Windows.Controls.DataGridTemplateColumn
    Friend WithEvents EvaluationTimeColumn As System.Windows.Controls.DataGridTemplateColumn
    Friend WithEvents ApprovalDateColumn1 As System.Windows.Controls.DataGridTemplateColumn
    Friend WithEvents ItemNameColumn1 As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents ItemDescribeColumn As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents ItemAddressColumn As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents UseFunctionColumn As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents ProjctNatureColumn1 As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents _StructureColumn1 As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents BuildNumColumn As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents GroundFloorsColumn As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents UnderGroundFloorsColumn As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents RoomsColumn As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents BuildHightColumn As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents AllAreaColumn As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents AllBuildAreaColumn As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents ItemStartDateColumn As System.Windows.Controls.DataGridTemplateColumn
    Friend WithEvents ItemEndDateColumn As System.Windows.Controls.DataGridTemplateColumn
    Friend WithEvents UnitAIDColumn As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents UnitApplicationColumn As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents FillInDateColumn1 As System.Windows.Controls.DataGridTemplateColumn
    Friend WithEvents UnitAPNameColumn As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents UnitAPPhoneColumn As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents UnitAPMPhoneColumn As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents UnitCIDColumn As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents UnitConstructionColumn As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents UnitCAddressColumn As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents UnitCPNameColumn As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents UnitCPPhoneColumn As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents UnitCPMPhoneColumn As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents UnitCEngineerColumn As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents UnitCEPhoneColumn As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents UnitPersonColumn As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents UnitPPhoneColumn As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents UnitDIDColumn As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents UnitDesignColumn As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents UnitDAddressColumn As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents UnitDLevelColumn As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents UnitDLevelNoColumn As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents UnitDPNameColumn As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents UnitDPPhoneColumn As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents UnitDPMPhoneColumn As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents UnitDDNameColumn As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents UnitDDNoColumn As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents UnitDDPhoneColumn As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents ProjectProfileColumn As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents LowPowerColumn As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents LightCurrentColumn As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents PipeLineColumn As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents EvaluationDataColumn As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents WeatherConditionsColumn As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents LightningConditionsColumn As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents LightningRiskColumn As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents EnvironmentColumn As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents MeansColumn As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents ExplainColumn As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents GeneralCommentsColumn As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents SupplementaryMaterialColumn As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents LightningClassColumn As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents BlueprintNumColumn As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents RemarksColumn1 As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents ItemStatusColumn As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents AuditFeeColumn As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents AuditOpinionColumn As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents UseTypeColumn1 As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents ApprovalstatusColumn1 As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents WhetherIssueColumn1 As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents ReportStatusColumn1 As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents TheLastTimeColumn1 As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents Detection_unitIDColumn As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents Detection_unitColumn As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents DetectionUnit_CodeColumn2 As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents UploadTagColumn2 As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents UploadTimeColumn2 As System.Windows.Controls.DataGridTemplateColumn
    Friend WithEvents UploadStateColumn2 As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents UploadUserColumn2 As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents Upload_machineColumn2 As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents SubmitTimeColumn1 As System.Windows.Controls.DataGridTemplateColumn
    Friend WithEvents CurrentStatusTagColumn1 As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents CurrentStatusColumn1 As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents _OperatorColumn1 As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents FlowNameColumn1 As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents TimeLimitColumn1 As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents RemainingProgressColumn1 As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents StorageSiteColumn As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents EvaluationResultColumn As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents UseCategoryColumn As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents DataAddnew_OperatorColumn1 As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents DataAddnew_StartTimeColumn1 As System.Windows.Controls.DataGridTemplateColumn
    Friend WithEvents DataAddnew_StopTimeColumn1 As System.Windows.Controls.DataGridTemplateColumn
    Friend WithEvents DataAddnew_ComputerColumn1 As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents IncreaseNoColumn As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents UseCategoryIDColumn As System.Windows.Controls.DataGridTextColumn
    ''' <summary>
    ''' The date columns declared after this grid, such as AcceptTimeColumn1 and
    ''' ItemStartDateColumn1, are DataGridTextColumn, while the like-named columns without that
    ''' suffix are template columns; for text columns a StringFormat on the Binding sets the date
    ''' format.
    ''' </summary>
    Friend WithEvents View_SJSH_tblItemDataGrid As System.Windows.Controls.DataGrid
    ''' <summary>
    ''' TelColumn and UnitAddressColumn have no like-named counterpart among the other column
    ''' fields.
    ''' </summary>
    Friend WithEvents TelColumn As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents UnitAddressColumn As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents ItemIDColumn2 As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents BarCodeColumn1 As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents ItemNoColumn1 As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents ItemStagesColumn1 As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents DesingTimeColumn1 As System.Windows.Controls.DataGridTextColumn
    ''' <summary>
    ''' In a text column, an edit passes through the Binding's type conversion; text that cannot
    ''' convert to the bound type leaves a validation error on the cell and the value unchanged.
    ''' </summary>
    Friend WithEvents AcceptTimeColumn1 As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents EvaluationTimeColumn1 As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents ItemCodeColumn1 As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents ItemNameColumn2 As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents ItemDescribeColumn1 As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents ItemAddressColumn1 As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents UseFunctionColumn1 As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents ProjctNatureColumn2 As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents _StructureColumn2 As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents BuildNumColumn1 As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents GroundFloorsColumn1 As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents UnderGroundFloorsColumn1 As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents RoomsColumn1 As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents BuildHightColumn1 As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents AllAreaColumn1 As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents AllBuildAreaColumn1 As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents ItemStartDateColumn1 As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents ItemEndDateColumn1 As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents UnitApplicationColumn1 As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents FillInDateColumn2 As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents UnitAPNameColumn1 As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents UnitAPPhoneColumn1 As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents UnitAPMPhoneColumn1 As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents UnitConstructionColumn1 As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents UnitCAddressColumn1 As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents UnitCPNameColumn1 As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents UnitCPPhoneColumn1 As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents UnitCPMPhoneColumn1 As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents UnitCEngineerColumn1 As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents UnitCEPhoneColumn1 As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents UnitPersonColumn1 As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents UnitPPhoneColumn1 As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents UnitDesignColumn1 As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents UnitDAddressColumn1 As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents UnitDLevelColumn1 As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents UnitDLevelNoColumn1 As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents UnitDPPhoneColumn1 As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents UnitDPNameColumn1 As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents UnitDPMPhoneColumn1 As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents UnitDDNameColumn1 As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents UnitDDNoColumn1 As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents UnitDDPhoneColumn1 As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents ProjectProfileColumn1 As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents LowPowerColumn1 As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents LightCurrentColumn1 As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents PipeLineColumn1 As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents EvaluationDataColumn1 As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents WeatherConditionsColumn1 As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents LightningConditionsColumn1 As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents LightningRiskColumn1 As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents EnvironmentColumn1 As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents GeneralCommentsColumn1 As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents LightningClassColumn1 As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents BlueprintNumColumn1 As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents RemarksColumn2 As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents DetectionUnitColumn1 As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents DetectionUnit_CodeColumn3 As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents MeansColumn1 As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents ExplainColumn1 As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents SupplementaryMaterialColumn1 As System.Windows.Controls.DataGridTextColumn
    ''' <summary>
    ''' DisplayIndex sets a column's shown position, which can differ from declaration order when
    ''' CanUserReorderColumns lets the user drag columns.
    ''' </summary>
    Friend WithEvents AuditFeeColumn1 As System.Windows.Controls.DataGridTextColumn

End Class
