Imports Microsoft.Win32 '用于打开对话框
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Input
Imports System.Windows.Media
Imports System.Windows.Media.Imaging
Imports System.IO '用于写入语句
Imports MxDrawXLib '导入MxDraw的命名空间。
Imports System.Data
Imports System.Data.SqlClient
Imports System.Timers
Imports System.Runtime.InteropServices
Imports System.Drawing
Imports System.Drawing.Graphics
Imports System.Drawing.Drawing2D
Imports System.Data.OleDb

''' <summary>
''' Hosts an MxDraw CAD control in a borderless WPF window so the drawing attached to one report
''' record can be viewed, edited and stored, as a drawing and a JPEG export, in Public_FileStore
''' through the WCF service. On load, the record's identifiers are copied from the calling page that
''' matches the global report type. The newest stored drawing is downloaded to
''' temp\CAD_Temp_Rollback.dwg, and a one-second timer then opens it. Saving, from the toolbar or
''' from the close prompt, writes temp files, refreshes the rollback copy from the database and
''' uploads through Save_File, re-uploading the rollback copy when the upload does not report
''' success. The havecad flag, set on load and after a save, decides whether Save_File inserts a row
''' or updates it.
''' </summary>
Public Class Window_Public_CAD

    ''' <summary>
    ''' Created with the window and placed in WindowsFormsHost1 during load; WithEvents connects its
    ''' mouse, command and object-modified events to the handlers below.
    ''' </summary>
    Dim WithEvents CAD_AxMxDrawX As New AxMxDrawXLib.AxMxDrawX
    Dim strDIR As String
    ''' <summary>
    ''' Held as a field, so the same dialog instance is reused by every open command.
    ''' </summary>
    Dim ofd = New Microsoft.Win32.OpenFileDialog() '只能用MS里的OpenFileDialog控件，否则USERCONTROL控件里无法调用
    Dim FileName As String = ""
    ''' <summary>
    ''' Both dimensions of an oversized JPEG export are multiplied by this factor, so a 5000 x 3500
    ''' export becomes 1500 x 1050 before re-encoding.
    ''' </summary>
    Const thumbnailFactor As Double = 0.3         ' Scale in which images stored
    Dim conn As SqlConnection
    ''' <summary>
    ''' Identifiers of the current record, filled in Window_Loaded from the calling page and
    ''' embedded in the queries and saves below.
    ''' </summary>
    Dim sItemID, sUnitID, sSerialnumber, sBusinessType, sBusinessSubType1, sFileType As String
    ''' <summary>
    ''' Which of these references is read depends on ReportType and SJSH_ReportType, so the matching
    ''' one must be assigned before the window loads or reading its controls throws.
    ''' </summary>
    Public FLYSJC_XJZH_Page As Page_FLYSJC_XJZH = Nothing '定义共享模块变量，为了后期使用时必须先初始化否则出错
    Public FLDQJC_ReportManage_Page As Page_FLDQJC_ReportManage = Nothing
    Public Window_FLDQJC_ReportManage_Page As Window_FLDQJC_ReportManage = Nothing
    Public FLSJPJ_Page As Page_FLSJSH_XJ = Nothing
    ''' <summary>
    ''' havecad is 0 when no stored file row was found, 1 when a stored drawing was loaded or a save
    ''' has happened, and 2 when a row exists but its drawing column is null; onetime stops the
    ''' timer from reopening the drawing.
    ''' </summary>
    Dim onetime As Integer = 0, havecad As Integer = 0         'define the variable which have cdd image
    ''' <summary>
    ''' Public, and reset to 0 on every load; the print command runs only when it is 1.
    ''' </summary>
    Public im As Integer = 0
    ''' <summary>
    ''' Set to 1 together with havecad = 1; the timer needs both before it opens the downloaded
    ''' drawing.
    ''' </summary>
    Dim havefile As Object = 0
    Dim siteid As String
    ''' <summary>
    ''' Compared numerically against 7 in the permission check; the design-evaluation path fixes it
    ''' at "15".
    ''' </summary>
    Dim Flow_Status As String
    Private WithEvents timer As System.Windows.Threading.DispatcherTimer = New System.Windows.Threading.DispatcherTimer()
    ''' <summary>
    ''' Save_File sets this to 1 only when a drawing exceeds the size limit, which lets the save
    ''' command tell a size rejection apart from other failures.
    ''' </summary>
    Dim PassLength As Int16 = 0


#Region "WCF"
    ''' <summary>
    ''' The queries in this class are sent through this proxy's EXE_SQL_CAL, which returns a DataSet
    ''' and reports a message and an affected-row count through its ByRef arguments.
    ''' </summary>
    Dim the_svc As New torlanix.SVC.Service1
    ''' <summary>
    ''' txtMsg and txtAffectRows are shared by Save_File and Read_AndSaveToFile, so each call
    ''' overwrites what the previous one reported; Save_File treats the message "执行成功！" as success.
    ''' </summary>
    Dim sp As Boolean = True, txtMsg As String = "", txtAffectRows As Integer = 0
#End Region

    ''' <summary>
    ''' Doubles single quotes so that a value can sit inside a quoted SQL literal; for example a'b
    ''' becomes a''b.
    ''' </summary>
    Private Function SqlText(ByVal value As String) As String
        Return Replace(value, "'", "''")
    End Function

#Region "界面卸载事件"

    ''' <summary>
    ''' When the control reports unsaved changes, asks whether to save and, on Yes, uploads the
    ''' drawing and a 1200 x 500 JPEG export in the same order as the save command. Exceptions are
    ''' swallowed so that closing is never blocked.
    ''' </summary>
    Private Sub Window_Public_CAD_Closing(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.Closing
        Try
            '批量插入检测图VB.NET窗体代码
            Dim aResbuf1 As MxDrawXLib.IMxDrawResbuf = CAD_AxMxDrawX.Call("Mx_IsModifyed", "")
            ' Mx_IsModifyed returns its flag at position 1 of the result buffer; only the value 1
            ' leads to the prompt, so an unchanged drawing closes without asking.
            If aResbuf1.AtLong(1) = 1 Then
                Dim saveAnswer As MsgBoxResult = MsgBox("您已经修改了内容，要保存吗？", MsgBoxStyle.YesNo + MsgBoxStyle.Question, "提示")
                If saveAnswer = MsgBoxResult.Yes Then
                    '保存CAD
                    CAD_AxMxDrawX.SaveDwgFile(System.AppDomain.CurrentDomain.BaseDirectory + "temp\CAD_Temp.dwg")
                    ' Downloading again before the upload refreshes CAD_Temp_Rollback.dwg, so if
                    ' the upload below fails, the last stored drawing is uploaded again in its
                    ' place.
                    Read_AndSaveToFile(System.AppDomain.CurrentDomain.BaseDirectory + "temp\", sSerialnumber, 0)
                    If Save_File(System.AppDomain.CurrentDomain.BaseDirectory + "temp\CAD_Temp.dwg", 0) <> 1 Then Save_File(System.AppDomain.CurrentDomain.BaseDirectory + "temp\CAD_Temp_Rollback.dwg", 0)
                    Dim clsid5 As Guid = New Guid("1F9AC4CF-183E-4F49-A677-F9B201808635")
                    ' The result buffer carries the output path followed by three numbers, in the
                    ' order Mx_SaveJpgFileEx reads them; here the width and height are 1200 and
                    ' 500, while the save command uses 5000 and 3500.
                    Dim aArg As MxDrawResbuf = Activator.CreateInstance(Type.GetTypeFromCLSID(clsid5))
                    aArg.AddString(System.AppDomain.CurrentDomain.BaseDirectory + "temp\Image_Temp.jpg")
                    aArg.AddLong(1200)
                    aArg.AddLong(500)
                    aArg.AddLong(16777215)
                    CAD_AxMxDrawX.CallEx("Mx_SaveJpgFileEx", aArg)
                    Read_AndSaveToFile(System.AppDomain.CurrentDomain.BaseDirectory + "temp\", sSerialnumber, 1)
                    If Save_File(System.AppDomain.CurrentDomain.BaseDirectory + "temp\Image_Temp.jpg", 1) <> 1 Then
                        Save_File(System.AppDomain.CurrentDomain.BaseDirectory + "temp\Image_Temp_Rollback.jpg", 1)
                    End If
                End If
                ' Declining leaves e.Cancel untouched, so the window still closes and the edits
                ' are not stored.
                If saveAnswer = MsgBoxResult.No Then
                    Exit Sub
                End If
            End If

        Catch ex As Exception
        End Try
    End Sub

#End Region

#Region "界面加载事件"
    ''' <summary>
    ''' Styles the window, collects the record identifiers, creates and hosts the CAD control, looks
    ''' up the site and the stored drawing, starts the timer and applies the toolbar permissions.
    ''' The order matters: the identifiers must be set before the queries, and the download must
    ''' happen before the timer's first tick opens the file.
    ''' </summary>
    Private Sub Window_Loaded(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs) Handles MyBase.Loaded
        havecad = 0
        Try
            Me.Border4.Visibility = Windows.Visibility.Collapsed
            StyleValue = Me
            ZT_Style(StyleValue)
            Me.WindowStyle = System.Windows.WindowStyle.None
            Me.Background = System.Windows.Media.Brushes.Transparent
            Me.BorderThickness = New System.Windows.Thickness(2)
            Me.BorderBrush = New SolidColorBrush(System.Windows.Media.Color.FromArgb(80, 97, 121, 150))
            Me.Effect = New System.Windows.Media.Effects.DropShadowEffect()
            CType(Me.Effect, System.Windows.Media.Effects.DropShadowEffect).BlurRadius = "6"
            CType(Me.Effect, System.Windows.Media.Effects.DropShadowEffect).Color = System.Windows.Media.Color.FromArgb(255, 255, 255, 255)
            CType(Me.Effect, System.Windows.Media.Effects.DropShadowEffect).Direction = "270"
            CType(Me.Effect, System.Windows.Media.Effects.DropShadowEffect).Opacity = "0.75"
            CType(Me.Effect, System.Windows.Media.Effects.DropShadowEffect).ShadowDepth = "1"
            Me.ResizeMode = System.Windows.ResizeMode.NoResize
            CreateWindowTitleBar1(Me, Grid_Main, Nothing, Nothing, "", Nothing, 0, Nothing, Nothing, 0, 35, "防雷装置检测CAD示意图管理", Nothing, "0")

            im = 0
            '输入信息
            Select Case ReportType
                ' The acceptance report types read their identifiers from the acceptance page;
                ' sUnitID is not set on this path.
                Case "新建工程综合验收", "专项防雷工程验收", "建筑塔吊"
                    sItemID = FLYSJC_XJZH_Page.TextBox_ItemID.Text
                    sFileType = FLYSJC_XJZH_Page.FileType
                    sSerialnumber = FLYSJC_XJZH_Page.Label_Serialnumber.Content
                    sBusinessType = "验收检测" '必须要有的字段
                    sBusinessSubType1 = ReportType '必须要有的字段
                    Flow_Status = FLYSJC_XJZH_Page.TextBox_CurrentStatusTag.Text
                Case "建（构）筑物", "电子信息系统", "汽车加油站", "汽车加气站", "汽车油气合建站", "贮气站", "风力发电站", "通信基站", "银行营业网点", "石油库罐区", "石油库装卸区", "其它场所", "危险化学品运输车", "其它场所2", "通用类"
                    ' For periodic inspection the window-hosted page is preferred when it is
                    ' assigned; that reference is cleared after use, so a later load falls back to
                    ' the page unless the window reference is assigned again.
                    If Window_FLDQJC_ReportManage_Page Is Nothing Then
                        sItemID = FLDQJC_ReportManage_Page.TextBox_SiteYearID.Text
                        sUnitID = FLDQJC_ReportManage_Page.TextBox_UnitID.Text
                        sFileType = FLDQJC_ReportManage_Page.FileType
                        sSerialnumber = FLDQJC_ReportManage_Page.Label_Serialnumber.Content
                        sBusinessType = "定期检测" '必须要有的字段
                        sBusinessSubType1 = ReportType '必须要有的字段
                        Flow_Status = FLDQJC_ReportManage_Page.TextBox_CurrentStatusTag.Text
                    Else
                        sItemID = Window_FLDQJC_ReportManage_Page.TextBox_SiteYearID.Text
                        sUnitID = Window_FLDQJC_ReportManage_Page.TextBox_UnitID.Text
                        sFileType = Window_FLDQJC_ReportManage_Page.FileType
                        sSerialnumber = Window_FLDQJC_ReportManage_Page.Label_Serialnumber.Content
                        sBusinessType = "定期检测" '必须要有的字段
                        sBusinessSubType1 = ReportType '必须要有的字段
                        Flow_Status = Window_FLDQJC_ReportManage_Page.TextBox_CurrentStatusTag.Text
                        Window_FLDQJC_ReportManage_Page = Nothing
                    End If
            End Select


            ' This runs after the first Select, so when SJSH_ReportType matches it overwrites
            ' whatever the first block set, and its Flow_Status of "15" counts as 7 or above in
            ' the permission check.
            Select Case SJSH_ReportType
                Case "新、改、扩建项目", "专项防雷工程"
                    sItemID = FLSJPJ_Page.TextBox_ItemID.Text
                    sFileType = FLSJPJ_Page.FileType
                    sSerialnumber = FLSJPJ_Page.Label_ItemNo.Content
                    sBusinessType = "设计评价" '必须要有的字段
                    sBusinessSubType1 = SJSH_ReportType '必须要有的字段
                    Flow_Status = "15"
            End Select

            Dim clsid As Guid = New Guid("4FF8F5E1-8D85-45CC-B58E-BE1CF4A5C3EC")
            ' The application object is created from its COM class ID; if the control is not
            ' registered, this throws into the catch below.
            Dim MxDrawApplication As MxDrawXLib.MxDrawApplication = Activator.CreateInstance(Type.GetTypeFromCLSID(clsid))

            MxDrawApplication.InitMxDrawOcx("", "李四", "示例检测单位", "13000000000", "MXDRAW_LICENSE_KEY_PLACEHOLDER")

            ' The control is initialised and its INISET options are applied before it is shown and
            ' put into the host.
            MxDrawApplication.Call("INISET", "EnableUndo=Y")
            MxDrawApplication.Call("INISET", "EnableClipboard=Y")
            MxDrawApplication.Call("INISET", "EnablePropertyWindow=Y,ShowPropertyWindow=Y，ShowPropertyWindow=Y,LoadMrx=PropertyEditor52.mrx,EnablePropertyWindow=Y,ShowPropertyWindow=Y,EnableDeleteKey=Y，ObjectModifyEvent=Y,CorrectImageSize=" + "N")

            CAD_AxMxDrawX.Show()
            WindowsFormsHost1.Child = CAD_AxMxDrawX ''给WindowsFormsHost1这个控件添加子集控件CAD_AxMxDrawX

            '从数据库引入CAD文件
            Dim 设备 As New Class_DataOpt(ConntionString_SQL)
            Dim ds As DataSet = Nothing
            Dim sqlerr As String = ""
            Dim affectrow As Integer = 0
            ' siteid comes from the first matching basic-information row and is used later by the
            ' import command; when no row matches, Rows(0) throws and the catch below handles it.
            ds = the_svc.EXE_SQL_CAL("", "select * from FLDQJC_BasicInformation where SerialNumber='" & SqlText(sSerialnumber) & "' and LicenseNumber='" + SqlText(LicenseNumber) + "'" & global_sql + "", sqlerr, affectrow, sp, False, sp, Nothing, Province, DetectionUnit, LicenseNumber, sp1, True)
            siteid = ds.Tables(0).Rows(0)("siteid").ToString

            sqlerr = ""
            affectrow = 0
            ' Ordering by createtime desc puts the newest file row first; affectrow, as reported
            ' by the service, decides whether any exists.
            ds = the_svc.EXE_SQL_CAL("", "select * from Public_FileStore where SerialNumber='" & SqlText(sSerialnumber) & "' and filetype='AutoCAD文件' " & global_sql + " order by createtime desc", sqlerr, affectrow, sp, False, sp, Nothing, Province, DetectionUnit, LicenseNumber, sp1, True)
            If affectrow > 0 Then
                ' A row with a drawing is downloaded to the rollback file for the timer to open; a
                ' row whose drawing is null sets havecad to 2, so that saves update that row
                ' instead of inserting a second one.
                If IsDBNull(ds.Tables(0).Rows(0)("cadimage")) = False Then
                    havecad = 1
                    havefile = 1
                    Read_AndSaveToFile(System.AppDomain.CurrentDomain.BaseDirectory + "temp\", sSerialnumber, 0)
                Else
                    havecad = 2
                    MsgBox("数据库中的ＣＡＤ文件已损坏，请重新绘制或导入！", MsgBoxStyle.Information, "提示")
                End If
            Else
                ' havecad stays 0 here, so the first save inserts a new Public_FileStore row.
                MsgBox("数据库中没有ＣＡＤ文件，已经创建新文件！", MsgBoxStyle.Information, "提示")
            End If

            '设置定时器的时间间隔为: 1秒钟
            timer.Interval = TimeSpan.FromSeconds(1)
            ' The timer keeps ticking after its first useful tick, but once onetime is 1 each tick
            ' does nothing.
            timer.Start()

            '设置可以删除cad图像中的对象
            CAD_AxMxDrawX.EnableDeleteKey = True

            '设置CAD呈现画面是否平滑，在绘制曲线时特别有用，设置False可以提高打开速度
            CAD_AxMxDrawX.HightQualityDraw = False

            '设置CAD中的OLE元素是否显示预览图片
            CAD_AxMxDrawX.EnableOleShow = True

            '判断软件版本，显示相应水印
            If softwarename_check = 0 Then
                ' The watermark image is chosen by softwarename_check; the numbers after the path
                ' are passed to the control unchanged.
                CAD_AxMxDrawX.Watermark = System.AppDomain.CurrentDomain.BaseDirectory + "\images\sy.jpg,30,5,5,1"
            Else
                CAD_AxMxDrawX.Watermark = System.AppDomain.CurrentDomain.BaseDirectory + "\images\sy2.jpg,30,5,5,1"
            End If

            '用于权限判断，如果是报告文档生成操作，则可以修改CAD图；如果是CAD显示查询，不显示菜单或工具
            If Flow_Status = "" Or LoginName = "李四" Or LoginName = "王五" Or LoginName = "赵六" Then
            ElseIf Flow_Status >= 7 Or SYS_IsRegister.AuthorizeMode = "C3" Or SYS_IsRegister.AuthorizeMode = "B2" Or SYS_IsRegister.AuthorizeMode = "D4" Then
                ' Reached only when Flow_Status is not empty and the login is not one of the
                ' listed names, and either the status is 7 or more (the string is compared as a
                ' number, so "15" qualifies) or the authorisation mode is C3, B2 or D4; the
                ' toolbars are hidden while the menu bar stays visible.
                CAD_AxMxDrawX.ShowToolBars = False
                CAD_AxMxDrawX.ShowMenuBar = True
            End If
        Catch ex As Exception
            ' Every exception in the load block ends here, including a missing basic-information
            ' row, so the registration message is shown, the registration helper starts and the
            ' window closes.
            MsgBox("CAD控件没有注册，点击<确定>后再点击<注册MxDrawXocx>按钮自动注册！" & vbCr & "原因：" + ex.Message, vbCritical + vbOKOnly, "提示")
            Process.Start(System.AppDomain.CurrentDomain.BaseDirectory & "\cad\RegistMxDrawX.exe")
            Me.Close()
        End Try

    End Sub
#End Region

#Region "界面元素鼠标右键事件"
    ''' <summary>
    ''' Runs for each mouse event from the control, but only event type 3, the right-button case
    ''' named by the region, is handled.
    ''' </summary>
    Private Sub rmousebuttondown(ByVal sender As System.Object, ByVal e As AxMxDrawXLib._DMxDrawXEvents_MouseEventEvent) Handles CAD_AxMxDrawX.MouseEvent
        Try
            If (e.lType = 3) Then
                Dim rb As Object = CAD_AxMxDrawX.NewResbuf()
                ' When an entity lies under the point, it becomes the only current selection, so
                ' the entity menu acts on it; otherwise the canvas-level menu is used.
                Dim obj As Object = CAD_AxMxDrawX.FindEntAtPoint(e.dX, e.dY, rb)
                Dim url As Object

                If obj IsNot Nothing AndAlso Not IsDBNull(obj) Then                                     ''//如果鼠标点击有元素，则弹出该元素的MnuEntu菜单
                    CAD_AxMxDrawX.ClearCurrentSelect()
                    CAD_AxMxDrawX.AddCurrentSelect(obj.ObjectID, True, True)
                    url = CAD_AxMxDrawX.GetOcxAppPath() + "\\MxPopMenuEnt.mnu"
                Else
                    url = CAD_AxMxDrawX.GetOcxAppPath() + "\\MxPopMenu.mnu"                    ''//如果鼠标点击没有元素，则弹出画布级别的MxPopMenu菜单
                End If
                CAD_AxMxDrawX.TrackPopupMenu(e.dX, e.dY, url)
                CAD_AxMxDrawX.SetEventRet(1)                                  ''//禁止鼠标右键菜单，否则还会弹出MxDraw.ocx自带的弹出菜单
            End If
        Catch ex As Exception
            ' Any exception during the lookup or the popup shows this same message.
            MsgBox("没有选择对象！", MsgBoxStyle.Information, "提示")
        End Try
    End Sub
#End Region

#Region "定时器设置"
    ''' <summary>
    ''' Opens the drawing that Window_Loaded downloaded, at most once per window.
    ''' </summary>
    Private Sub timer_tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles timer.Tick
        Try
            If onetime = 0 And havecad = 1 And havefile = 1 Then
                ' onetime is set only after OpenDwgFile succeeds, so if opening throws, the next
                ' tick retries and the error message appears again every second.
                CAD_AxMxDrawX.OpenDwgFile(System.AppDomain.CurrentDomain.BaseDirectory + "temp\CAD_Temp_Rollback.dwg")
                onetime = 1
            End If
        Catch ex As Exception
            MsgBox("错误！" & vbCr + "原因：" & ex.Message, vbCritical + vbOKOnly, SoftWare_Name)
        End Try
    End Sub
#End Region

#Region "界面菜单栏工具栏事件"
    ''' <summary>
    ''' Dispatches toolbar and menu commands by ID: 5 opens a local file, 6 saves to the database, 7
    ''' is disabled, 8 prints and 9 imports another record's drawing. The checks are separate Ifs,
    ''' but an ID matches at most one of them.
    ''' </summary>
    Private Sub axMxDrawX1_ImplementCommandEvent(ByVal id As Object, ByVal e As AxMxDrawXLib._DMxDrawXEvents_ImplementCommandEventEvent) Handles CAD_AxMxDrawX.ImplementCommandEvent
        Try
            If e.iCommandId = 5 Then '打开
                Try
                    ofd.DefaultExt = ".dwg"
                    ofd.Filter = "AutoCAD文件|*.dwg"
                    If ofd.ShowDialog() = True Then
                        strDIR = ofd.FileName
                        FileName = ofd.FileName
                        ' Opening a local file only replaces the drawing in the control; nothing
                        ' is uploaded until command 6.
                        CAD_AxMxDrawX.OpenDwgFile(FileName)
                    End If
                Catch ex As Exception
                    Me.Cursor = Cursors.Arrow
                    MsgBox("错误：" & ex.Message, vbCritical + vbOKOnly, SoftWare_Name)
                End Try
            End If

            If e.iCommandId = 6 Then '保存CAD
                CAD_AxMxDrawX.SaveDwgFile(System.AppDomain.CurrentDomain.BaseDirectory + "temp\CAD_Temp.dwg")
                ' With havecad at 0 there is no stored copy yet, so refreshing the rollback file
                ' is skipped.
                If havecad <> 0 Then Read_AndSaveToFile(System.AppDomain.CurrentDomain.BaseDirectory + "temp\", sSerialnumber, 0)
                ' This is a nested single-line If, so Else belongs to the inner If. On failure
                ' with PassLength = 1 the message is shown, the cursor is reset and the image
                ' export is skipped; on any other failure the rollback copy is uploaded instead
                ' and the image export goes ahead.
                If Save_File(System.AppDomain.CurrentDomain.BaseDirectory + "temp\CAD_Temp.dwg", 0) <> 1 Then If PassLength = 1 Then MsgBox("由于CAD文件保存后大于1M无法保存，保存失败！", MsgBoxStyle.Information, "提示") : Me.Cursor = Cursors.Arrow : Exit Sub Else Save_File(System.AppDomain.CurrentDomain.BaseDirectory + "temp\CAD_Temp_Rollback.dwg", 0)
                '保存图片
                Dim clsid5 As Guid = New Guid("1F9AC4CF-183E-4F49-A677-F9B201808635")
                ' The export uses the same argument order as in the close handler, at 5000 x 3500;
                ' an export of this size is the kind that can cross Save_File's size limit and be
                ' scaled down.
                Dim aArg As MxDrawResbuf = Activator.CreateInstance(Type.GetTypeFromCLSID(clsid5))
                aArg.AddString(System.AppDomain.CurrentDomain.BaseDirectory + "temp\Image_Temp.jpg")
                aArg.AddLong(5000)    '导出图片宽度
                aArg.AddLong(3500) '导出图片高度
                aArg.AddLong(16777215)
                CAD_AxMxDrawX.CallEx("Mx_SaveJpgFileEx", aArg)
                If havecad <> 0 Then Read_AndSaveToFile(System.AppDomain.CurrentDomain.BaseDirectory + "/", sSerialnumber, 1)
                If Save_File(System.AppDomain.CurrentDomain.BaseDirectory + "temp\Image_Temp.jpg", 1) <> 1 Then Save_File(System.AppDomain.CurrentDomain.BaseDirectory + "temp\Image_Temp_Rollback.jpg", 1)
                ' After a save the row exists, so later saves from this window update it instead
                ' of inserting another.
                havecad = 1
            End If

            If e.iCommandId = 7 Then
                MsgBox("此功能无法使用！", MsgBoxStyle.Information, "提示")
                Exit Sub
            End If ' 保存图片
            If e.iCommandId = 8 Then
                ' Printing runs only when im = 1; otherwise this command has no effect.
                If im = 1 Then CAD_AxMxDrawX.SendStringToExecute("plot") '打印
            End If

            If e.iCommandId = 9 Then '显示
                Dim ds As DataSet = Nothing
                Dim sqlerr As String = ""
                Dim affectrow As Integer = 0
                Dim 设备 As New Class_DataOpt(ConntionString_SQL)
                ' Lists the records of the same site that have at least one file in
                ' Public_FileStore, to be chosen from in the import window.
                ds = the_svc.EXE_SQL_CAL("", "select * from FLDQJC_BasicInformation where siteid='" & SqlText(siteid) & "' and  (SerialNumber IN(SELECT SerialNumber FROM  Public_FileStore)) and LicenseNumber='" + SqlText(LicenseNumber) + "'" & global_sql + "", sqlerr, affectrow, sp, False, sp, Nothing, Province, DetectionUnit, LicenseNumber, sp1, True) 'WCF数据操作

                Dim window As New Window_Public_CAD_Import
                Dim t1 As New DataTable("t1")
                ' Index 0 of the column array is never filled; columns 1 to 5 are added in order.
                Dim column(5) As DataColumn, column1 As DataRow
                column(1) = New DataColumn("SerialNumber", Type.GetType("System.String"))
                column(2) = New DataColumn("TestDate", Type.GetType("System.String"))
                column(3) = New DataColumn("UnitName", Type.GetType("System.String"))
                column(4) = New DataColumn("BranchName", Type.GetType("System.String"))
                column(5) = New DataColumn("SiteName", Type.GetType("System.String"))
                For i As Integer = 1 To 5
                    t1.Columns.Add(column(i))
                Next i
                ' The loop bound is the affectrow reported by the service, not Rows.Count, so both
                ' must agree.
                For i As Integer = 0 To affectrow - 1
                    column1 = t1.NewRow
                    column1("SerialNumber") = ds.Tables(0).Rows(i)("serialnumber")
                    column1("TestDate") = ds.Tables(0).Rows(i)("testdate")
                    column1("UnitName") = ds.Tables(0).Rows(i)("unitname")
                    column1("BranchName") = ds.Tables(0).Rows(i)("branchname")
                    column1("SiteName") = ds.Tables(0).Rows(i)("sitename")
                    t1.Rows.Add(column1)
                Next i
                With window
                    .FLJC_UnitsFile_BranchDataGrid.ItemsSource = t1.DefaultView
                    .ShowDialog()
                End With
                If window.DialogResult = True Then
                    ' The selected drawing is downloaded into the rollback file and opened; a
                    ' later save stores it under the current sSerialnumber, which copies it into
                    ' this record.
                    Read_AndSaveToFile(System.AppDomain.CurrentDomain.BaseDirectory + "temp\", Window_Public_CAD_Import.selectedSerialNumber, 0)
                    CAD_AxMxDrawX.OpenDwgFile(System.AppDomain.CurrentDomain.BaseDirectory + "temp\CAD_Temp_Rollback.dwg")
                End If
            End If

        Catch ex As Exception
            MsgBox("错误：" + ex.Message.ToString, vbInformation + vbOKOnly, "提示")
        End Try
    End Sub
#End Region

#Region "保存文件到数据库"

    ''' <summary>
    ''' Uploads a file into the cadimage column (type 0) or the jpgimage column (type 1) of the
    ''' current record's row. It returns 1 only when the service reports the success text, and 0 for
    ''' a size rejection, a failed statement or an exception.
    ''' </summary>
    Function Save_File(ByVal pathName As String, ByVal type As Integer) As Integer
        Dim rts As Integer = 0
        PassLength = 0
        Dim fieldname = ""
        If type = 0 Then fieldname = "cadimage"
        If type = 1 Then fieldname = "jpgimage"
        Try
            Dim info As FileInfo = New FileInfo(pathName)                     '' 建立文件流
            ' A drawing over 3550000 bytes is rejected; for example, a 4,000,000-byte file is
            ' reported as 3.81M by the /1024/1024 rounding and is not uploaded.
            If info.Length > 3550000 And type = 0 Then                      ''判断CAD文件大小是否超过上限
                MsgBox("经过该编辑器保存的CAD文件大小为：" & Math.Round(info.Length / 1024 / 1024, 2) & "M，超过3.0M，不能上传，请清理CAD中不使用的图层或元素！", MsgBoxStyle.Information, "提示")
                PassLength = 1
                Return rts
            ElseIf info.Length > 3550000 And type = 1 Then                  ''判断图片大小是否超过上限
                MsgBox("将CAD文件导出到图片文件的大小为：" & Math.Round(info.Length / 1024 / 1024, 2) & "M，超过3.0M，不能直接上传，系统将自动压缩后上传！", MsgBoxStyle.Information, "提示")
                Dim fs As New BinaryReader(File.Open(pathName, FileMode.Open))
                Dim byImageBuffer() As Byte
                byImageBuffer = fs.ReadBytes(info.Length)
                fs.Close()
                Dim s2 As MemoryStream = New MemoryStream(byImageBuffer)
                Dim bi1 As Bitmap = New Bitmap(s2)

                ' For a 5000 x 3500 export this gives a 1500 x 1050 bitmap; CInt rounds fractional
                ' sizes.
                Dim imsmall As Bitmap = New Bitmap(CInt(bi1.Width * thumbnailFactor), CInt(bi1.Height * thumbnailFactor))
                Dim g As Graphics = Graphics.FromImage(imsmall)
                g.DrawImage(bi1, 0, 0, imsmall.Width + 1, imsmall.Height + 1)
                Dim ms As New MemoryStream()
                imsmall.Save(ms, System.Drawing.Imaging.ImageFormat.Jpeg)
                ms.Position = 0
                ' The stream is rewound first, so the array, sized to the stream length, receives
                ' the whole re-encoded JPEG that is then uploaded.
                Dim smallimage(CInt(ms.Length) - 1) As Byte
                ms.Read(smallimage, 0, Convert.ToInt32(ms.Length))
                Dim imgs As BitmapImage = New BitmapImage
                imgs.BeginInit()
                imgs.StreamSource = New MemoryStream(ms.ToArray)
                imgs.EndInit()
                MsgBox("图片压缩成功，压缩后文件大小为：" & Math.Round(ms.Length / 1024 / 1024, 2) & "M！", MsgBoxStyle.Information, "提示")
                Dim str As String = "UPDATE Public_FileStore SET CreatorName='" + SqlText(LoginName) + "',detectionunit_code='" + SqlText(DetectionUnit_Code) + "',siteyearid='" + SqlText(sItemID) + "',BusinessType='" + SqlText(sBusinessType) + "',BusinessSubType='报告管理',BusinessSubType1='" + SqlText(sBusinessSubType1) + "'," + fieldname + " = @imgDataT  WHERE serialnumber = '" + SqlText(sSerialnumber) + "'  and filetype='AutoCAD文件' and LicenseNumber='" + SqlText(LicenseNumber) + "'" & global_sql + ""
                the_svc.EXE_SQL_CAL("", str, txtMsg, txtAffectRows, sp, sp, sp, smallimage, Province, DetectionUnit, LicenseNumber, sp1, True)
                If txtMsg = "执行成功！" Then rts = 1 Else rts = 0
                Return rts
            End If
            ' Files at or under the limit are read whole; an upper bound of Length - 1 gives an
            ' array of exactly the file's size.
            Dim fs1 As New FileStream(pathName, FileMode.Open, FileAccess.Read)  ''  创建操作文件对象
            Dim byImageBuffer1(fs1.Length - 1) As Byte                          ''  创建指定大小的字节数组
            fs1.Read(byImageBuffer1, 0, fs1.Length)                             ''  将文件流中的二进制数据 "读入" 字节数组。
            fs1.Close()
            fs1 = Nothing

            Dim str1 As String = ""

            ' With no stored row, a new row is inserted, with the filename column set to the field
            ' name.
            If havecad = 0 Then
                str1 = "insert into  Public_FileStore  (filetype,serialnumber ,filename,CreatorName, DetectionUnit_Code,SiteYearID,BusinessType,BusinessSubType,BusinessSubType1," + fieldname + ",LicenseNumber) values ('AutoCAD文件','" + SqlText(sSerialnumber) + "','" + fieldname + "','" + SqlText(LoginName) + "','" + SqlText(DetectionUnit_Code) + "','" + SqlText(sItemID) + "','" + SqlText(sBusinessType) + "','报告管理','" + SqlText(sBusinessSubType1) + "',@imgDataT,'" + SqlText(LicenseNumber) + "')"
            End If

            ' Replaces the insert for the image: both save sequences upload the drawing first, and
            ' that upload inserts the row, so the image then updates it.
            If havecad = 0 And fieldname = "jpgimage" Then
                str1 = "UPDATE Public_FileStore SET CreatorName='" + SqlText(LoginName) + "',detectionunit_code='" + SqlText(DetectionUnit_Code) + "',siteyearid='" + SqlText(sItemID) + "',BusinessType='" + SqlText(sBusinessType) + "',BusinessSubType='报告管理',BusinessSubType1='" + SqlText(sBusinessSubType1) + "'," + fieldname + " = @imgDataT WHERE serialnumber = '" + SqlText(sSerialnumber) + "'  and filetype='AutoCAD文件' and LicenseNumber='" + SqlText(LicenseNumber) + "'"
            End If

            ' havecad values 1 and 2 build the same UPDATE statement.
            If havecad = 1 Then
                str1 = "UPDATE Public_FileStore SET CreatorName='" + SqlText(LoginName) + "',detectionunit_code='" + SqlText(DetectionUnit_Code) + "',siteyearid='" + SqlText(sItemID) + "',BusinessType='" + SqlText(sBusinessType) + "',BusinessSubType='报告管理',BusinessSubType1='" + SqlText(sBusinessSubType1) + "'," + fieldname + " = @imgDataT WHERE serialnumber = '" + SqlText(sSerialnumber) + "'  and filetype='AutoCAD文件' and LicenseNumber='" + SqlText(LicenseNumber) + "'" & global_sql + ""
            End If

            If havecad = 2 Then
                str1 = "UPDATE Public_FileStore SET CreatorName='" + SqlText(LoginName) + "',detectionunit_code='" + SqlText(DetectionUnit_Code) + "',siteyearid='" + SqlText(sItemID) + "',BusinessType='" + SqlText(sBusinessType) + "',BusinessSubType='报告管理',BusinessSubType1='" + SqlText(sBusinessSubType1) + "'," + fieldname + " = @imgDataT WHERE serialnumber = '" + SqlText(sSerialnumber) + "'  and filetype='AutoCAD文件' and LicenseNumber='" + SqlText(LicenseNumber) + "'" & global_sql + ""
            End If

            '执行参数化语句，将大文件保存到数据库中
            the_svc.EXE_SQL_CAL("", str1, txtMsg, txtAffectRows, sp, sp, sp, byImageBuffer1, Province, DetectionUnit, LicenseNumber, sp1, True)
            If txtMsg = "执行成功！" Then rts = 1 Else rts = 0
            byImageBuffer1 = Nothing

            ' The action logged depends only on havecad, insert for 0 and modify otherwise, and it
            ' is written whether or not the upload succeeded.
            If havecad = 0 Then
                FUN_OperationLog.OperationLog(sItemID, "--", sUnitID, "FLDQJC_BasicInformation", sSerialnumber, "定期检测", "报告管理", ReportType, "插入CAD制图", "插入CAD制图", LoginName, Format(Now, "yyyy-MM-dd HH:mm:ss"), Format(Now, "yyyy-MM-dd HH:mm:ss"), Department)
            Else
                FUN_OperationLog.OperationLog(sItemID, "--", sUnitID, "FLDQJC_BasicInformation", sSerialnumber, "定期检测", "报告管理", ReportType, "修改CAD制图", "修改CAD制图", LoginName, Format(Now, "yyyy-MM-dd HH:mm:ss"), Format(Now, "yyyy-MM-dd HH:mm:ss"), Department)
            End If

            Return rts
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("Save_File过程错误：" & ex.Message, vbCritical + vbOKOnly, SoftWare_Name)
            Return rts
        End Try
    End Function

#End Region

#Region "从数据库打开文件到本地"
    ''' <summary>
    ''' Downloads the newest cadimage (type 0) or jpgimage (type 1) for the given serial number into
    ''' the folder str, as CAD_Temp_Rollback.dwg or JPG_Temp_Rollback.jpg. When no row is found,
    ''' nothing is written and any earlier file stays; a null column makes the Byte() cast throw,
    ''' which is reported in the catch.
    ''' </summary>
    Sub Read_AndSaveToFile(ByVal str As String, ByVal number As String, ByVal type As Integer)

        Dim FileImage() As Byte, fieldname = ""
        If type = 0 Then fieldname = "cadimage"
        If type = 1 Then fieldname = "jpgimage"
        Try
            Dim ID As Guid
            Dim ds As DataSet = the_svc.EXE_SQL_CAL("", "select " + fieldname + " from Public_FileStore where serialnumber = '" + SqlText(number) + "' and filetype='AutoCAD文件' " & global_sql + " order by createtime desc", txtMsg, txtAffectRows, sp, False, sp, Nothing, Province, DetectionUnit, LicenseNumber, sp1, True) 'WCF数据操作

            If txtAffectRows > 0 Then                      ''//如果已保存图片，则下载
                FileImage = ds.Tables(0).Rows(0)(fieldname)
                Dim rollbackFile As FileInfo = Nothing
                If type = 0 Then rollbackFile = New FileInfo(str + "CAD_Temp_Rollback.dwg")
                If type = 1 Then rollbackFile = New FileInfo(str + "JPG_Temp_Rollback.jpg")
                ' FileMode.Create overwrites an existing rollback file from an earlier download.
                Dim fw As FileStream = rollbackFile.Open(FileMode.Create, FileAccess.Write)
                fw.Write(FileImage, 0, FileImage.Length)
                fw.Close()
            End If
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" + ex.Message, vbCritical + vbOKOnly, SoftWare_Name)
        End Try
    End Sub
#End Region

    ''' <summary>
    ''' Despite its name, this handles the control's ObjectModifyed event and runs each time the
    ''' control raises it.
    ''' </summary>
    Private Sub Window_Public_CAD_Unloaded(ByVal id As Object, e As AxMxDrawXLib._DMxDrawXEvents_ObjectModifyedEvent) Handles CAD_AxMxDrawX.ObjectModifyed
        MsgBox("")
    End Sub
End Class
