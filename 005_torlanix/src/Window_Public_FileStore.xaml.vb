' Manages the files attached to one report serial number in the Public_FileStore table: AutoCAD
' drawings, site photos, original-record scans, design-evaluation attachments and a rich-text
' report document, each on its own tab. Window_Loaded reads the file category and serial number
' from whichever opener matches the global ReportType, enables only that category's tab and sets
' FType, the FileType filter used by the list refreshes in Window_Loaded, Save_File, Update_File
' and the delete handlers. Add handlers read a chosen file and insert it through Save_File,
' replace handlers go through Update_File, and CAD editing round-trips the blob through a file in
' the temp folder via Read_AndSaveToFile and then Update_File. All database work passes SQL text,
' plus an optional byte array for the @imgDataT placeholder, to the_svc.EXE_SQL_CAL, and grids are
' rebound from a fresh SELECT after each change. Closing refuses to close while a CAD edit is
' pending, and Closed clears the opener's FileType.
Imports System.Windows.Threading
Imports System.IO
Imports System.Data.SqlClient
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Input
Imports System.Windows.Media.Imaging
Imports System.ComponentModel
Imports System.Drawing

Public Class Window_Public_FileStore
    Dim conn As SqlConnection
    ''' <summary>
    ''' One dialog object is shared by every add and replace handler, so each handler sets
    ''' DefaultExt and Filter again before showing it. Update_File later reads SafeFileName from
    ''' this same object, which is whatever file was last picked in any handler.
    ''' </summary>
    Dim ofd = New Microsoft.Win32.OpenFileDialog()     '引用文件过程
    Dim strDIR As String             '获得文件名
    ''' <summary>
    ''' Short name of the picked file. Save_File writes this field, not its path argument, into the
    ''' FileName column, so every caller sets it first.
    ''' </summary>
    Dim FileName As String

    ''' <summary>
    ''' The opener assigns one of these four before showing the window. Window_Loaded, Closed and
    ''' Button_notes_p read FileType and serial labels from the one matching ReportType, and the
    ''' report-management window field takes precedence over the page when it is set.
    ''' </summary>
    Public FLDQJC_ReportManage_Page As Page_FLDQJC_ReportManage = Nothing
    Public Window_FLDQJC_ReportManage_Page As Window_FLDQJC_ReportManage = Nothing
    Public FLYSJC_XJZH_Page As Page_FLYSJC_XJZH = Nothing
    Public FLSJPJ_Page As Page_FLSJSH_XJ = Nothing

    ''' <summary>
    ''' FileType filter for this window, set once in Window_Loaded from sFileType. It equals
    ''' sFileType except that 原始记录 becomes 原始记录文件, and it stays empty when sFileType matches none of
    ''' the five categories.
    ''' </summary>
    Dim FType As String = ""

    Dim RM_SerialNumber As String
    ''' <summary>
    ''' Report serial number of the opener. Every insert, update and delete writes or matches it,
    ''' and the list queries match it as a substring.
    ''' </summary>
    Dim sSerialnumber As String
    ''' <summary>
    ''' Business type and sub type written into each new row by Save_File and Button2, and passed to
    ''' the import dialog.
    ''' </summary>
    Dim sBusinessType As String
    Dim sBusinessSubType1 As String

    Dim ds As DataSet

    Dim sqlcomm As SqlCommand = New SqlCommand
    ''' <summary>
    ''' Only the type of this value matters: TypeDescriptor.GetConverter(ConvertGuid2) returns the
    ''' Guid converter used to turn ImagesID cell text into a Guid.
    ''' </summary>
    Dim ConvertGuid2 As Guid = Nothing '将SQLServer中的无符号唯一标识转换为VB中的标准Guid

    ''' <summary>
    ''' Category text read from the opener's FileType; it picks the tab in Window_Loaded and decides
    ''' whether LoadFile loads anything.
    ''' </summary>
    Dim sFileType As String
    '===============================
    Dim connstring As String
    Dim conn1 As SqlConnection
    Dim command1 As SqlCommand
    Dim ada1 As SqlDataAdapter

    ''' <summary>
    ''' Built in Window_Loaded from the licence mode and detection code; in this class it is only
    ''' handed to Class_DataOpt in Button2.
    ''' </summary>
    Dim ConntionString_SQL As String = ""

    ''' <summary>
    ''' Scale applied to both sides when Save_File shrinks an oversized image, so the result keeps
    ''' about 9% of the original pixel count (0.3 × 0.3).
    ''' </summary>
    Const thumbnailFactor As Double = 0.3

    ''' <summary>
    ''' txtMsg, txtAffectRows and sp are passed into every EXE_SQL_CAL call; Button2 shows txtMsg
    ''' after its write.
    ''' </summary>
    Dim txtMsg As String = ""
    Dim txtAffectRows As Integer = 0
    Dim sp As Boolean = True
    Dim the_svc As SVC.Service1 = New SVC.Service1
    ''' <summary>
    ''' Guid of the row being shown, replaced or deleted; each handler sets it from a grid selection
    ''' just before using it.
    ''' </summary>
    Dim ItemID As Guid = Nothing
    Dim imgDataT() As Byte
    Dim the_word() As Byte

    ''' <summary>
    ''' Shared across instances: when True, LoadFile opens img0000.PDF from the application folder
    ''' instead of the stored document. Closed resets it, so the flag lasts for one window opening.
    ''' </summary>
    Public Shared is_scan As Boolean = False

    ''' <summary>
    ''' Clears FileType on the page or report window that opened this window, and the shared is_scan
    ''' flag, so the next open starts with no preset type. An unknown ReportType clears ReportType
    ''' instead.
    ''' </summary>
    Private Sub Window_Public_FileStore_Closed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Closed
        ' Clearing the serial before the early exit below means every close path drops it.
        sSerialnumber = ""
        is_scan = False
        ' When the report-management window opened this one, only its FileType is cleared and the
        ' Select is skipped, so ReportType keeps its value here even if it would fall to Case
        ' Else.
        If Window_FLDQJC_ReportManage_Page IsNot Nothing Then Window_FLDQJC_ReportManage_Page.FileType = "" : Exit Sub

        ' Each case dereferences its page field without a check, so the field matching ReportType
        ' must have been assigned by the opener. 通用类 is accepted by Window_Loaded but has no case
        ' here, so closing in that mode resets ReportType through Case Else.
        Select Case ReportType
            Case "新建工程综合验收"
                FLYSJC_XJZH_Page.FileType = ""
            Case "专项防雷工程验收"
                FLYSJC_XJZH_Page.FileType = ""
            Case "建筑塔吊"
                FLYSJC_XJZH_Page.FileType = ""
            Case "新、改、扩建项目"
                FLSJPJ_Page.FileType = ""
            Case "专项防雷工程"
                FLSJPJ_Page.FileType = ""
            Case "建（构）筑物"
                FLDQJC_ReportManage_Page.FileType = ""
            Case "电子信息系统"
                FLDQJC_ReportManage_Page.FileType = ""
            Case "银行营业网点"
                FLDQJC_ReportManage_Page.FileType = ""
            Case "汽车加油站"
                FLDQJC_ReportManage_Page.FileType = ""
            Case "汽车加气站"
                FLDQJC_ReportManage_Page.FileType = ""
            Case "汽车油气合建站"
                FLDQJC_ReportManage_Page.FileType = ""
            Case "贮气站"
                FLDQJC_ReportManage_Page.FileType = ""
            Case "石油库罐区"
                FLDQJC_ReportManage_Page.FileType = ""
            Case "石油库装卸区"
                FLDQJC_ReportManage_Page.FileType = ""
            Case "危险化学品运输车"
                FLDQJC_ReportManage_Page.FileType = ""
            Case "风力发电站"
                FLDQJC_ReportManage_Page.FileType = ""
            Case "通信基站"
                FLDQJC_ReportManage_Page.FileType = ""
            Case "其它场所"
                FLDQJC_ReportManage_Page.FileType = ""
            Case "其它场所2"
                FLDQJC_ReportManage_Page.FileType = ""
            Case Else
                ReportType = ""
        End Select
    End Sub
    ''' <summary>
    ''' button_CAD_Edit reads 保存到数据库 only between the first and second click of its toggle, while a
    ''' CAD file has been exported to the temp folder for editing; cancelling keeps the window open
    ''' so that edit can still be written back. button_CAD_New's toggle is not checked here.
    ''' </summary>
    Private Sub Window_Public_FileStore_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.Closing
        If button_CAD_Edit.Content = "保存到数据库" Then
            MsgBox("AutoCAD文件还没有保存，不能退出！", vbInformation, "提示")
            e.Cancel = True
            Return
        End If
    End Sub

    ''' <summary>
    ''' Everything later handlers rely on is fixed here, in this order: the connection string, then
    ''' serial number and business types from the opener, then the tab and FType, and only then the
    ''' list query that uses them.
    ''' </summary>
    Private Sub Window_Loaded(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs) Handles Me.Loaded

        ' The progress window is shown just before the list query and closed after the grids are
        ' bound, so it covers only the database round trip.
        Dim Pwindow As Window_Public_Progress = New Window_Public_Progress()

        Try
            Border4.Visibility = Windows.Visibility.Collapsed

            StyleValue = Me
            ZT_Style(StyleValue)

            Me.Style = Me.FindResource("NoResize_Window")
            CreateWindowTitleBar1(Me, Grid_Main, Nothing, Nothing, "", 0, 0, Nothing, Nothing, 0, 35, "检测图片、CAD图电子档案管理", , "0")
            Tabitem6.Visibility = Windows.Visibility.Collapsed

            ' A1 licences use the stored local connection string. Otherwise the detection code
            ' picks the server: with code 2105 the database is FLGLDB_2105 on
            ' SYS_DBConnection.ServerName, while with code 3301 it is FLGLDB_3301_ followed by
            ' DetectionUnit on the center server, each with its own user and password.
            If SYS_IsRegister.AuthorizeMode_Save = "A1" Then    '单机版

                ConntionString_SQL = SYS_DBConnection.ConntionString_SQL

            Else    '联网版
                ' Substring(0, 2) needs a code of at least two characters; a shorter one throws
                ' and the Catch below closes the window.
                If current_detectioncode.Substring(0, 2) = "21" Then    '基层版
                    ConntionString_SQL = "Data source=" & SYS_DBConnection.ServerName & ";database=FLGLDB_" & current_detectioncode & ";user id=" & SYS_DBConnection.User & ";password=" & SYS_DBConnection.DBPassword & ";connect timeout=1000"
                Else    '中心版
                    ConntionString_SQL = "Data source=" & SYS_DBConnection.CenterServer_ServerName & ";database=FLGLDB_" & current_detectioncode & "_" & SYS_DBConnection.DetectionUnit & ";user id=" & SYS_DBConnection.CenterServer_User & ";password=" & SYS_DBConnection.CenterServer_DBPassword & ";connect timeout=1000"
                End If

            End If


            Me.Cursor = Cursors.Wait

            ' The group ReportType falls into decides which opener supplies the category and
            ' serial and which business type is written on new rows. An unmatched ReportType
            ' leaves sFileType and sSerialnumber unset, and the list query then runs with an empty
            ' serial pattern.
            Select Case ReportType
                Case "新建工程综合验收", "专项防雷工程验收", "建筑塔吊"
                    sFileType = FLYSJC_XJZH_Page.FileType
                    sSerialnumber = FLYSJC_XJZH_Page.Label_Serialnumber.Content
                    sBusinessType = "验收检测"
                    sBusinessSubType1 = ReportType
                Case "建（构）筑物", "电子信息系统", "汽车加油站", "汽车加气站", "汽车油气合建站", "贮气站", "风力发电站", "通信基站", "银行营业网点", "石油库罐区", "石油库装卸区", "其它场所", "危险化学品运输车", "其它场所2", "通用类"
                    ' The report-management window is preferred when it is set; otherwise the page
                    ' field is used, and one of the two must be non-null.
                    If Window_FLDQJC_ReportManage_Page Is Nothing Then
                        sFileType = FLDQJC_ReportManage_Page.FileType
                        sSerialnumber = FLDQJC_ReportManage_Page.Label_Serialnumber.Content
                    Else
                        sFileType = Window_FLDQJC_ReportManage_Page.FileType
                        sSerialnumber = Window_FLDQJC_ReportManage_Page.Label_Serialnumber.Content
                    End If
                    sBusinessType = "定期检测"
                    sBusinessSubType1 = ReportType
                ' Design-evaluation openers supply the serial from Label_ItemNo, and the sub type
                ' comes from SJSH_ReportType rather than ReportType.
                Case "新、改、扩建项目", "专项防雷工程"
                    sFileType = FLSJPJ_Page.FileType
                    sSerialnumber = FLSJPJ_Page.Label_ItemNo.Content
                    sBusinessType = "设计评价"
                    sBusinessSubType1 = SJSH_ReportType
            End Select

            ' The five category blocks are exclusive: each enables only its own tab, focuses it
            ' and sets FType. TabItem4 is the only tab made visible, and only for 设计评价. Any other
            ' sFileType leaves every tab as declared in the layout and FType empty.
            If sFileType = "AutoCAD文件" Then
                Label_ReportTitle.Content = "防雷装置检测现场示意图管理"

                TabItem1.IsEnabled = True
                TabItem2.IsEnabled = False
                TabItem3.IsEnabled = False
                TabItem4.Visibility = Windows.Visibility.Collapsed
                Tabitem5.IsEnabled = False

                FType = "AutoCAD文件"
                TabItem1.Focus()
            End If

            If sFileType = "照片文件" Then
                Label_ReportTitle.Content = "防雷装置检测现场照片管理"

                TabItem2.IsEnabled = True
                TabItem3.IsEnabled = False
                TabItem1.IsEnabled = False
                TabItem4.Visibility = Windows.Visibility.Collapsed
                Tabitem5.IsEnabled = False

                TabItem2.Focus()
                FType = "照片文件"
            End If

            ' FType differs from sFileType here: stored original-record rows carry FileType
            ' 原始记录文件, the same text Button_Import filters on.
            If sFileType = "原始记录" Then
                Label_ReportTitle.Content = "防雷装置检测现场原始记录管理"

                TabItem2.IsEnabled = False
                TabItem1.IsEnabled = False
                TabItem4.Visibility = Windows.Visibility.Collapsed
                TabItem3.IsEnabled = True
                Tabitem5.IsEnabled = False

                TabItem3.Focus()
                FType = "原始记录文件"
            End If

            If sFileType = "设计评价" Then
                Label_ReportTitle.Content = "防雷装置设计评价附加档案管理"

                TabItem1.IsEnabled = False
                TabItem2.IsEnabled = False
                TabItem3.IsEnabled = False
                Tabitem5.IsEnabled = False
                TabItem4.Visibility = Windows.Visibility.Visible
                TabItem4.IsEnabled = True

                FType = "设计评价"
                TabItem4.Focus()
            End If

            If sFileType = "检测报告电子档案" Then
                Label_ReportTitle.Content = "防雷装置检测报告电子档案管理"
                TabItem2.IsEnabled = False
                TabItem1.IsEnabled = False
                TabItem4.Visibility = Windows.Visibility.Collapsed
                TabItem3.IsEnabled = False
                Tabitem5.IsEnabled = True

                Tabitem5.Focus()
                FType = "检测报告电子档案"
            End If

            Pwindow.Topmost = True
            Pwindow.Show()

            ' SerialNumber is matched with LIKE '%…%', so a serial BG-1 also returns rows of BG-10
            ' and BG-11, and an empty FType matches every file type. Rows come back in SortID
            ' order, which is the order the up and down buttons walk.
            Dim ds As DataSet = the_svc.EXE_SQL_CAL("", "Select * from Public_FileStore Where Serialnumber like '%" & SqlLiteral(sSerialnumber) & "%' and FileType LIKE '%" & FType & "%' " & global_sql & " order by sortid", txtMsg, txtAffectRows, sp, False, sp, Nothing, Province, SYS_DBConnection.DetectionUnit, LicenseNumber, sp1, True)

            ' The three layout grids share the same view as DataContext. The class never assigns
            ' TextBox_FileName or TextBox_ImageID itself, although the CAD and image handlers read
            ' both.
            Grid_CAD.DataContext = ds.Tables(0).DefaultView
            Grid1.DataContext = ds.Tables(0).DefaultView
            Grid2.DataContext = ds.Tables(0).DefaultView

            ' Only the grid for the current category gets the rows. Original records and photos
            ' also select their first row so there is something current at once. The report
            ' document binds nothing here; its content is loaded by LoadFile once
            ' TextControl_record is loaded.
            Select Case FType
                Case "原始记录文件"
                    FLDQJC_notesDataGrid.ItemsSource = ds.Tables(0).DefaultView

                    '**********************************************************
                    If FLDQJC_notesDataGrid.Items.Count > 0 Then
                        FLDQJC_notesDataGrid.SelectedIndex = 0
                    End If
                    '**********************************************************
                Case "照片文件"
                    FLDQJC_ImageDataGrid1.ItemsSource = ds.Tables(0).DefaultView
                    '*********************************************************
                    If FLDQJC_ImageDataGrid1.Items.Count > 0 Then
                        FLDQJC_ImageDataGrid1.SelectedIndex = 0
                    End If
                    '*********************************************************

                Case " AutoCAD文件"
                    FLDQJC_ImageDataGrid.ItemsSource = ds.Tables(0).DefaultView
                Case "设计评价"
                    FLSJPJ_DataGrid.ItemsSource = ds.Tables(0).DefaultView
                Case "检测报告电子档案"

            End Select

            Me.Cursor = Cursors.Arrow
            Pwindow.Close()

        Catch ex As Exception

            ' The window is closed before the message box, so a failed load never leaves a
            ' half-initialised window open.
            Me.Close()
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical + vbOKOnly, SYS_IsRegister.SoftWare_Name)
            Return

        End Try
    End Sub

    ''' <summary>
    ''' Adds a drawing to the CADimage column under FType. Save_File refreshes FLDQJC_notesDataGrid,
    ''' not the CAD grid, so this handler does not rebind FLDQJC_ImageDataGrid.
    ''' </summary>
    Private Sub Button_CAD_Add_Click(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs) Handles Button_CAD_Add.Click

        Try

            '保存数据到数据库
            ofd.DefaultExt = ".dwg" '设置默认格式——可以不设  
            ofd.Filter = "AutoCAD文件|*.dwg" '可选文件类型的设置  

            If ofd.ShowDialog = True Then
                strDIR = ofd.FileName '获得文件名；
                ' Must precede Save_File, which stores this field as the FileName column.
                FileName = ofd.safefilename '获得短文件名

                If MsgBox("您选择的文件是：" & strDIR & "，要将此文件保存到数据库中吗?", MsgBoxStyle.YesNo + MsgBoxStyle.Question, "提 示") = MsgBoxResult.Yes Then

                    Save_File(strDIR, "CADimage", FType)

                End If
            End If

        Catch ex As Exception

            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical + vbOKOnly, SYS_IsRegister.SoftWare_Name)
            Return

        End Try

    End Sub

    ''' <summary>
    ''' Two-state toggle driven by the button's own caption. The first click opens the template
    ''' temp\new_dwg.dwg in its associated program; the second uploads that same file as a new CAD
    ''' row.
    ''' </summary>
    Private Sub button_CAD_New_Click(sender As Object, e As RoutedEventArgs) Handles button_CAD_New.Click

        Try
            If button_CAD_New.Content = "新建CAD文件" Then
                ' Process.Start on a document path opens it with the program registered for .dwg
                ' files. The file is edited in place, so the second click reads whatever was saved
                ' there. A missing template throws and lands in the Catch, whose message asks for
                ' the template to be created.
                Process.Start(Directory.GetCurrentDirectory() & "\temp\new_dwg.dwg")

                button_CAD_New.Content = "保存到数据库"
                Return
            End If

            If button_CAD_New.Content = "保存到数据库" Then
                ' No dialog runs on this path, so the stored name is set by hand; otherwise
                ' Save_File would write whatever name an earlier dialog left.
                FileName = "new_dwg.dwg"
                Save_File(Directory.GetCurrentDirectory() & "\temp\new_dwg.dwg", "CADimage", FType)

                button_CAD_New.Content = "新建CAD文件"

                Return

            End If
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message & "请利用AutoCAD手动在《业务平台》安装目录的Temp文件夹下创建New_Dwg.dwg文件，然后再运行此功能！", MsgBoxStyle.Critical + vbOKOnly, SYS_IsRegister.SoftWare_Name)
            Return

        End Try

    End Sub

    ''' <summary>
    ''' Removes CAD rows after confirmation and rebinds FLDQJC_ImageDataGrid from a fresh query.
    ''' </summary>
    Private Sub button_CAD_Delete_Click(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs) Handles button_CAD_Delete.Click

        Try
            If MsgBox("真的要删除当前选择的文件吗？", MsgBoxStyle.YesNo + MsgBoxStyle.Question, "删除确认") = MsgBoxResult.Yes Then

                ' The delete matches SerialNumber exactly and has no ImagesID condition, so it
                ' removes every row of this serial, FType and licence in one statement, while the
                ' reload after it matches the serial with LIKE.
                the_svc.EXE_SQL_CAL("", "Delete From Public_FileStore Where SerialNumber= '" & SqlLiteral(sSerialnumber) & "' and FileType='" & FType & "' and LicenseNumber='" & LicenseNumber & "' " & global_sql & "", txtMsg, txtAffectRows, sp, False, sp, Nothing, Province, SYS_DBConnection.DetectionUnit, LicenseNumber, sp1, True)
                Dim ds1 As DataSet = the_svc.EXE_SQL_CAL("", " Select * from Public_FileStore Where  SerialNumber like '%" & SqlLiteral(sSerialnumber) & "%' and FileType like '%" & FType & "%' " & global_sql & " Order by SortID", txtMsg, txtAffectRows, sp, False, sp, Nothing, Province, SYS_DBConnection.DetectionUnit, LicenseNumber, sp1, True)

                ' Setting ItemsSource to Nothing first forces the grid to drop its old view before
                ' the new one is bound.
                FLDQJC_ImageDataGrid.ItemsSource = Nothing
                FLDQJC_ImageDataGrid.ItemsSource = ds1.Tables(0).DefaultView
                FLDQJC_ImageDataGrid.SelectedIndex = 0

                MsgBox("删除成功！", vbInformation, "提示")
            End If
        Catch ex As Exception

            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical + vbOKOnly, SYS_IsRegister.SoftWare_Name)
            Return

        End Try
    End Sub

    ''' <summary>
    ''' Opens a read-only copy: the stored drawing is written to temp\ under TextBox_FileName and
    ''' then opened in its associated program.
    ''' </summary>
    Private Sub Button_CAD_Open_Click(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs) Handles Button_CAD_Open.Click

        Try
            If MsgBox("想查看或打印当前文件吗（打开后请不要修改，如果想修改，请点击<修改当前文件>按钮）？", MsgBoxStyle.YesNo + MsgBoxStyle.Question, "提示") = MsgBoxResult.Yes Then

                ' Read_AndSaveToFile reports its own errors and does not rethrow, so this Catch
                ' only sees failures of Process.Start.
                Read_AndSaveToFile(Directory.GetCurrentDirectory() & "\temp\" & TextBox_FileName.Text)
                Process.Start(Directory.GetCurrentDirectory() & "\temp\" & TextBox_FileName.Text)
            End If

        Catch ex As Exception

            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical + vbOKOnly, SYS_IsRegister.SoftWare_Name)
            Return

        End Try
    End Sub

    ''' <summary>
    ''' Two-state toggle: the first click exports the stored drawing to temp\ and opens it; the
    ''' second uploads that file back over the selected row with Update_File.
    ''' </summary>
    Private Sub button_CAD_Edit_Click(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs) Handles button_CAD_Edit.Click

        Try


            If button_CAD_Edit.Content = "修改当前文件" Then
                ' The caption changes first, so even when the export below reports an error the
                ' button stays in its save state and Closing keeps refusing to close.
                button_CAD_Edit.Content = "保存到数据库"
                Read_AndSaveToFile(Directory.GetCurrentDirectory() & "\temp\" & TextBox_FileName.Text)
                Process.Start(Directory.GetCurrentDirectory() & "\temp\" & TextBox_FileName.Text)
                Return
            End If

            If button_CAD_Edit.Content = "保存到数据库" Then
                button_CAD_Edit.Content = "修改当前文件"
                ' The same temp path is uploaded, into the cadimage column; for that column
                ' Update_File keeps TextBox_FileName as the stored name.
                Update_File(Directory.GetCurrentDirectory() & "\temp\" & TextBox_FileName.Text, "cadimage")
                Return
            End If
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical + vbOKOnly, SYS_IsRegister.SoftWare_Name)
            Return

        End Try
    End Sub

    Private Sub Button_CAD_Close_Click(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs) Handles Button_CAD_Close.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Picks a JPG or PNG, stores it in JPGimage with FileType 照片文件 and rebinds the photo grid with
    ''' its first row selected.
    ''' </summary>
    Private Sub button_Image_Add_Click(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs) Handles button_Image_Add.Click

        Try
            '保存数据到数据库
            ofd.DefaultExt = ".jpg" '设置默认格式——可以不设  
            ofd.Filter = "JPG图片文件|*.jpg|PNG图片文件|*.png" '可选文件类型的设置  

            If ofd.ShowDialog = True Then
                strDIR = ofd.FileName '获得文件名；
                FileName = ofd.SafeFileName '获得短文件名  

                If MsgBox("您选择的文件是：" & strDIR & "，要将此文件保存到数据库中吗?", MsgBoxStyle.YesNo + MsgBoxStyle.Question, "提 示") = MsgBoxResult.Yes Then
                    '=================================================================================================================================================  
                    Save_File(strDIR, "JPGimage", "照片文件")

                    Dim ds1 As DataSet = the_svc.EXE_SQL_CAL("", "Select * from Public_FileStore Where  SerialNumber like '%" & SqlLiteral(sSerialnumber) & "%' and FileType like '%" & FType & "%' " & global_sql & " Order by SortID", txtMsg, txtAffectRows, sp, False, sp, Nothing, Province, SYS_DBConnection.DetectionUnit, LicenseNumber, sp1, True)

                    FLDQJC_ImageDataGrid1.ItemsSource = Nothing
                    FLDQJC_ImageDataGrid1.ItemsSource = ds1.Tables(0).DefaultView
                    FLDQJC_ImageDataGrid1.SelectedIndex = 0

                End If
            End If
        Catch ex As Exception

            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical + vbOKOnly, SYS_IsRegister.SoftWare_Name)
            Return

        End Try
    End Sub

    ''' <summary>
    ''' Replaces the image bytes of the selected photo row; Update_File stores this dialog's
    ''' SafeFileName as the new file name.
    ''' </summary>
    Private Sub Button_Image_Update_Click(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs) Handles Button_Image_Update.Click

        Try
            '保存数据到数据库
            ofd.DefaultExt = ".jpg" '设置默认格式——可以不设  
            ofd.Filter = "JPG图片文件|*.jpg|PNG图片文件|*.png" '可选文件类型的设置  

            If ofd.ShowDialog = True Then
                strDIR = ofd.FileName '获得文件名；
                FileName = ofd.SafeFileName '获得短文件名  

                If MsgBox("您选择的文件是：" & strDIR & "，要将此文件保存到数据库中吗?", MsgBoxStyle.YesNo + MsgBoxStyle.Question, "提 示") = MsgBoxResult.Yes Then

                    Update_File(strDIR, "jpgimage")

                End If
            End If
        Catch ex As Exception

            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical + vbOKOnly, SYS_IsRegister.SoftWare_Name)
            Return

        End Try
    End Sub

    ''' <summary>
    ''' Deletes only the selected photo: ImagesID, the exact serial, FType and licence must all
    ''' match.
    ''' </summary>
    Private Sub Button_Image_Delete_Click(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs) Handles Button_Image_Delete.Click

        Try
            If MsgBox("真的要删除当前选择的文件吗？", MsgBoxStyle.YesNo + MsgBoxStyle.Question, "删除确认") = MsgBoxResult.Yes Then


                ' The cell text is parsed into a Guid, so a malformed or empty ImagesID throws
                ' here and the Catch reports it before anything is deleted. Printing the Guid back
                ' with ToString gives the standard hyphenated form in the SQL.
                ItemID = TypeDescriptor.GetConverter(ConvertGuid2).ConvertFrom(FLDQJC_ImageDataGrid1.SelectedItem("ImagesID").ToString())

                the_svc.EXE_SQL_CAL("", "Delete From Public_FileStore Where SerialNumber= '" & SqlLiteral(sSerialnumber) & "' and FileType='" & FType & "' and ImagesID='" & ItemID.ToString & "' and LicenseNumber='" & LicenseNumber & "' " & global_sql & "", txtMsg, txtAffectRows, sp, False, sp, Nothing, Province, SYS_DBConnection.DetectionUnit, LicenseNumber, sp1, True)
                Dim ds1 As DataSet = the_svc.EXE_SQL_CAL("", "Select * from Public_FileStore Where  SerialNumber like '%" & SqlLiteral(sSerialnumber) & "%' and FileType like '%" & FType & "%' " & global_sql & " Order by SortID", txtMsg, txtAffectRows, sp, False, sp, Nothing, Province, SYS_DBConnection.DetectionUnit, LicenseNumber, sp1, True)

                FLDQJC_ImageDataGrid1.ItemsSource = Nothing
                FLDQJC_ImageDataGrid1.ItemsSource = ds1.Tables(0).DefaultView
                FLDQJC_ImageDataGrid1.SelectedIndex = 0

                MsgBox("删除成功！", vbInformation, "提示")
            End If
        Catch ex As Exception

            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical + vbOKOnly, SYS_IsRegister.SoftWare_Name)
            Return

        End Try
    End Sub

    ''' <summary>
    ''' Moves the photo selection one row up and shows that row's image; at the first row (index 0)
    ''' nothing happens.
    ''' </summary>
    Private Sub button_UP_Click(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs) Handles button_UP.Click

        Try
            Dim ds1 As DataSet
            Dim sJPGPicData As Byte()
            '*********************************************************************

            If FLDQJC_ImageDataGrid1.SelectedIndex > 0 Then
                FLDQJC_ImageDataGrid1.SelectedIndex = FLDQJC_ImageDataGrid1.SelectedIndex - 1
                '*************************************************************
                Try
                    ' A row whose ImagesID is blank falls back to the ID in TextBox_ImageID.
                    Dim idLength As Integer = Len(Trim(FLDQJC_ImageDataGrid1.SelectedItem("ImagesID").ToString()))
                    If idLength > 0 Then
                        ItemID = TypeDescriptor.GetConverter(ConvertGuid2).ConvertFrom(FLDQJC_ImageDataGrid1.SelectedItem("ImagesID").ToString())
                    Else
                        ItemID = TypeDescriptor.GetConverter(ConvertGuid2).ConvertFrom(TextBox_ImageID.Text)
                    End If

                    ' Only the JPGImage column of one row is fetched, matched by ImagesID and
                    ' licence.
                    ds1 = the_svc.EXE_SQL_CAL("", "select JPGImage from Public_FileStore where ImagesID='" & ItemID.ToString & "' and LicenseNumber='" & LicenseNumber & "'" & global_sql & "", txtMsg, txtAffectRows, sp, False, sp, Nothing, Province, SYS_DBConnection.DetectionUnit, LicenseNumber, sp1, True)

                    ' With no matching row Rows(0) throws, and a NULL image fails the cast; the
                    ' empty inner Catch swallows both, so the previous picture stays on screen
                    ' without a message.
                    sJPGPicData = ds1.Tables(0).Rows(0).Item("JPGImage")

                    ' The bytes are decoded through BeginInit/EndInit with the stream as source,
                    ' so no temp file is written for display.
                    Dim Stream As MemoryStream = New MemoryStream(sJPGPicData)
                    Dim BitImage As BitmapImage = New BitmapImage

                    BitImage.BeginInit()
                    BitImage.StreamSource = Stream
                    BitImage.EndInit()
                    Image_ReportType.Source = BitImage
                    ' DownOnly lets a large image shrink to fit its area but never enlarges a
                    ' small one beyond its natural size.
                    Image_ReportType.StretchDirection = StretchDirection.DownOnly


                Catch ex As Exception

                End Try
                '*************************************************************
            End If
            '*********************************************************************

        Catch ex As Exception

            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical + vbOKOnly, SYS_IsRegister.SoftWare_Name)
            Return

        End Try
    End Sub

    ''' <summary>
    ''' Moves the photo selection one row down and shows that image. There is no bounds check before
    ''' the index is raised; any failure in the inner Try is swallowed after the cursor is restored.
    ''' </summary>
    Private Sub button_Down_Click(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs) Handles button_Down.Click

        Try
            Dim ds1 As DataSet
            Dim sJPGPicData As Byte()

            '********************************************************
            Me.Cursor = Cursors.Wait
            FLDQJC_ImageDataGrid1.SelectedIndex = FLDQJC_ImageDataGrid1.SelectedIndex + 1
            Try
                Dim idLength As Integer = Len(Trim(FLDQJC_ImageDataGrid1.SelectedItem("ImagesID").ToString()))
                If idLength > 0 Then
                    ItemID = TypeDescriptor.GetConverter(ConvertGuid2).ConvertFrom(FLDQJC_ImageDataGrid1.SelectedItem("ImagesID").ToString())
                Else
                    ItemID = TypeDescriptor.GetConverter(ConvertGuid2).ConvertFrom(TextBox_ImageID.Text)
                End If

                ds1 = the_svc.EXE_SQL_CAL("", "select JPGImage from Public_FileStore where ImagesID='" & ItemID.ToString & "' and LicenseNumber='" & LicenseNumber & "'" & global_sql & "", txtMsg, txtAffectRows, sp, False, sp, Nothing, Province, SYS_DBConnection.DetectionUnit, LicenseNumber, sp1, True)

                sJPGPicData = ds1.Tables(0).Rows(0).Item("JPGImage")

                Dim Stream As MemoryStream = New MemoryStream(sJPGPicData)
                Dim BitImage As BitmapImage = New BitmapImage

                BitImage.BeginInit()
                BitImage.StreamSource = Stream
                BitImage.EndInit()
                Image_ReportType.Source = BitImage
                Image_ReportType.StretchDirection = StretchDirection.DownOnly
                Me.Cursor = Cursors.Arrow

            Catch ex As Exception
                Me.Cursor = Cursors.Arrow
            End Try
            '********************************************************

        Catch ex As Exception

            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical + vbOKOnly, SYS_IsRegister.SoftWare_Name)
            Return

        End Try
    End Sub

    Private Sub Button_Image_Close_Click(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs) Handles Button_Image_Close.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Shows the double-clicked photo in Image_ReportType; unlike the up and down buttons, failures
    ''' here are reported in a message box.
    ''' </summary>
    Private Sub FLDQJC_ImageDataGrid1_MouseDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Input.MouseButtonEventArgs) Handles FLDQJC_ImageDataGrid1.MouseDoubleClick

        Try
            Dim ds1 As DataSet
            Dim sJPGPicData As Byte()
            '*********************************************************************
            ItemID = TypeDescriptor.GetConverter(ConvertGuid2).ConvertFrom(FLDQJC_ImageDataGrid1.SelectedItem("ImagesID").ToString())
            ds1 = the_svc.EXE_SQL_CAL("", "select JPGImage from Public_FileStore where ImagesID='" & ItemID.ToString & "' and LicenseNumber='" & LicenseNumber & "'" & global_sql & "", txtMsg, txtAffectRows, sp, False, sp, Nothing, Province, SYS_DBConnection.DetectionUnit, LicenseNumber, sp1, True)

            sJPGPicData = ds1.Tables(0).Rows(0).Item("JPGImage")

            Dim Stream As MemoryStream = New MemoryStream(sJPGPicData)
            Dim BitImage As BitmapImage = New BitmapImage

            BitImage.BeginInit()
            BitImage.StreamSource = Stream
            BitImage.EndInit()
            Image_ReportType.Source = BitImage
            Image_ReportType.StretchDirection = StretchDirection.DownOnly
            Me.Cursor = Cursors.Arrow
            '*********************************************************************

        Catch ex As Exception

            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical + vbOKOnly, SYS_IsRegister.SoftWare_Name)
            Return

        End Try
    End Sub

    ''' <summary>
    ''' This handler has no Handles clause, so it runs only if the window's markup attaches it to a
    ''' Click event.
    ''' </summary>
    Private Sub Button_ImageDisplay_Click(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs)

        '********************************************************
        Try

            Dim ds1 As DataSet
            Dim sJPGPicData As Byte()

            ' Blank ImagesID falls back to TextBox_ImageID, the same rule as the up and down
            ' buttons.
            Dim idLength As Integer = Len(Trim(FLDQJC_ImageDataGrid1.SelectedItem("ImagesID").ToString()))
            If idLength > 0 Then
                ItemID = TypeDescriptor.GetConverter(ConvertGuid2).ConvertFrom(FLDQJC_ImageDataGrid1.SelectedItem("ImagesID").ToString())
            Else
                ItemID = TypeDescriptor.GetConverter(ConvertGuid2).ConvertFrom(TextBox_ImageID.Text)
            End If

            ds1 = the_svc.EXE_SQL_CAL("", "select JPGImage from Public_FileStore where ImagesID='" & ItemID.ToString & "' and LicenseNumber='" & LicenseNumber & "'" & global_sql & "", txtMsg, txtAffectRows, sp, False, sp, Nothing, Province, SYS_DBConnection.DetectionUnit, LicenseNumber, sp1, True)

            sJPGPicData = ds1.Tables(0).Rows(0).Item("JPGImage")

            Dim Stream As MemoryStream = New MemoryStream(sJPGPicData)
            Dim BitImage As BitmapImage = New BitmapImage

            BitImage.BeginInit()
            BitImage.StreamSource = Stream
            BitImage.EndInit()
            Image_ReportType.Source = BitImage
            Image_ReportType.StretchDirection = StretchDirection.DownOnly
        Catch ex As Exception

            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical + vbOKOnly, SYS_IsRegister.SoftWare_Name)
            Return

        End Try
        '********************************************************

    End Sub

    ''' <summary>
    ''' Adds an original-record image. The picture is previewed in Notes_ReportType from the file
    ''' itself before the confirmation, so it stays shown even when the user answers No and nothing
    ''' is stored.
    ''' </summary>
    Private Sub button_notes_Add_Click(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs) Handles button_notes_Add.Click

        Try
            '保存数据到数据库
            ofd.DefaultExt = ".jpg" '设置默认格式——可以不设  
            ofd.Filter = "JPG图片文件|*.jpg|PNG图片文件|*.png" '可选文件类型的设置  
            If ofd.ShowDialog = True Then
                strDIR = ofd.FileName '获得文件名；
                FileName = ofd.SafeFileName '获得短文件名  

                Dim BitImage As BitmapImage = New BitmapImage(New Uri(strDIR))

                Notes_ReportType.Source = BitImage
                Notes_ReportType.StretchDirection = StretchDirection.DownOnly

                If MsgBox("您选择的文件是：" & strDIR & "，要将此文件保存到数据库中吗?", MsgBoxStyle.YesNo + MsgBoxStyle.Question, "提 示") = MsgBoxResult.Yes Then
                    ' Stored under FType, which is 原始记录文件 on this tab; Save_File then rebinds
                    ' FLDQJC_notesDataGrid.
                    Save_File(strDIR, "JPGimage", FType)
                End If

            End If
        Catch ex As Exception

            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical + vbOKOnly, SYS_IsRegister.SoftWare_Name)
            Return

        End Try
    End Sub

    ''' <summary>
    ''' Opens the import dialog for the selected original-record row's ImagesID and, when it returns
    ''' True, reloads the list for FType into the grid of the current category.
    ''' </summary>
    Private Sub Button_notes_Update_Click(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs) Handles Button_notes_Update.Click
        ' The dialog is built outside the Try, so it needs a selected row in FLDQJC_notesDataGrid.
        Dim Dialog_FSI As Window_Public_FileStoreImport = New Window_Public_FileStoreImport(sSerialnumber, sBusinessType, sBusinessSubType1, FLDQJC_notesDataGrid.SelectedItem("ImagesID").ToString, True, 0, "")
        Dialog_FSI.ShowDialog()

        Try
            If Dialog_FSI.DialogResult = True Then
                ItemID = TypeDescriptor.GetConverter(ConvertGuid2).ConvertFrom(FLDQJC_ImageDataGrid1.SelectedItem("ImagesID").ToString())


                Dim ds As DataSet = the_svc.EXE_SQL_CAL("", "Select * from Public_FileStore Where Serialnumber like '%" & SqlLiteral(sSerialnumber) & "%' and FileType LIKE '%" & FType & "%' " & global_sql & " order by sortid", txtMsg, txtAffectRows, sp, False, sp, Nothing, Province, SYS_DBConnection.DetectionUnit, LicenseNumber, sp1, True)
                Select Case FType
                    Case "原始记录文件"
                        FLDQJC_notesDataGrid.ItemsSource = ds.Tables(0).DefaultView
                    Case "照片文件"
                        FLDQJC_ImageDataGrid1.ItemsSource = ds.Tables(0).DefaultView
                    Case " AutoCAD文件"
                        FLDQJC_ImageDataGrid.ItemsSource = ds.Tables(0).DefaultView
                    Case "设计评价"
                        FLSJPJ_DataGrid.ItemsSource = ds.Tables(0).DefaultView
                    Case "检测报告电子档案"
                End Select
            Else

                ' Cancelling the dialog leaves the grids as they were.
                Return

            End If
        Catch ex As Exception

            ' 错误处理    
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical + vbOKOnly, "提示")
            Return
        End Try
    End Sub

    ''' <summary>
    ''' Deletes the selected original-record row at once, without a confirmation prompt, and rebinds
    ''' the list with its first row selected.
    ''' </summary>
    Private Sub Button_notes_Delete_Click(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs) Handles Button_notes_Delete.Click

        Try

            ItemID = TypeDescriptor.GetConverter(ConvertGuid2).ConvertFrom(FLDQJC_notesDataGrid.SelectedItem("ImagesID").ToString())

            the_svc.EXE_SQL_CAL("", "Delete From Public_FileStore Where SerialNumber= '" & SqlLiteral(sSerialnumber) & "' and FileType='" & FType & "' and ImagesID='" & ItemID.ToString & "' and LicenseNumber='" & LicenseNumber & "' " & global_sql & "", txtMsg, txtAffectRows, sp, False, sp, Nothing, Province, SYS_DBConnection.DetectionUnit, LicenseNumber, sp1, True)
            Dim ds1 As DataSet = the_svc.EXE_SQL_CAL("", "Select * from Public_FileStore Where  SerialNumber like '%" & SqlLiteral(sSerialnumber) & "%' and FileType like '%" & FType & "%' " & global_sql & " Order by SortID", txtMsg, txtAffectRows, sp, False, sp, Nothing, Province, SYS_DBConnection.DetectionUnit, LicenseNumber, sp1, True)

            FLDQJC_notesDataGrid.ItemsSource = Nothing
            FLDQJC_notesDataGrid.ItemsSource = ds1.Tables(0).DefaultView
            FLDQJC_notesDataGrid.SelectedIndex = 0

            MsgBox("删除成功！", vbInformation, "提示")
            '************************************************
        Catch ex As Exception

            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical + vbOKOnly, SYS_IsRegister.SoftWare_Name)
            Return

        End Try
    End Sub

    ''' <summary>
    ''' Moves the record selection one row up and shows that image. From the first row the index
    ''' becomes -1, which clears the selection; SelectedItem is then Nothing, the inner Catch
    ''' swallows the error and the picture stays.
    ''' </summary>
    Private Sub button_notes_UP_Click(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs) Handles button_notes_UP.Click

        Try
            Dim ds1 As DataSet
            Dim sJPGPicData As Byte()
            '*********************************************************************
            FLDQJC_notesDataGrid.SelectedIndex = FLDQJC_notesDataGrid.SelectedIndex - 1
            '*************************************************************
            Try

                Dim idLength As Integer = Len(Trim(FLDQJC_notesDataGrid.SelectedItem("ImagesID").ToString()))
                If idLength > 0 Then
                    ItemID = TypeDescriptor.GetConverter(ConvertGuid2).ConvertFrom(FLDQJC_notesDataGrid.SelectedItem("ImagesID").ToString())
                Else
                    ItemID = TypeDescriptor.GetConverter(ConvertGuid2).ConvertFrom(TextBox_ImageID.Text)
                End If



                ds1 = the_svc.EXE_SQL_CAL("", "select JPGImage from Public_FileStore where ImagesID='" & ItemID.ToString & "' and LicenseNumber='" & LicenseNumber & "'" & global_sql & "", txtMsg, txtAffectRows, sp, False, sp, Nothing, Province, SYS_DBConnection.DetectionUnit, LicenseNumber, sp1, True)

                sJPGPicData = ds1.Tables(0).Rows(0).Item("JPGImage")

                Dim Stream As MemoryStream = New MemoryStream(sJPGPicData)
                Dim BitImage As BitmapImage = New BitmapImage

                BitImage.BeginInit()
                BitImage.StreamSource = Stream
                BitImage.EndInit()
                Notes_ReportType.Source = BitImage
                Notes_ReportType.StretchDirection = StretchDirection.DownOnly

            Catch ex As Exception

            End Try
            '*************************************************************

        Catch ex As Exception

            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical + vbOKOnly, SYS_IsRegister.SoftWare_Name)
            Return

        End Try
    End Sub
    ''' <summary>
    ''' Moves the record selection one row down and shows that image in Notes_ReportType; errors
    ''' inside the inner Try are swallowed silently.
    ''' </summary>
    Private Sub button_notes_Down_Click(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs) Handles button_notes_Down.Click

        Try
            Dim ds1 As DataSet
            Dim sJPGPicData As Byte()

            ' *********************************************************************

            FLDQJC_notesDataGrid.SelectedIndex = FLDQJC_notesDataGrid.SelectedIndex + 1

            Try

                Dim idLength As Integer = Len(Trim(FLDQJC_notesDataGrid.SelectedItem("ImagesID").ToString()))
                If idLength > 0 Then
                    ItemID = TypeDescriptor.GetConverter(ConvertGuid2).ConvertFrom(FLDQJC_notesDataGrid.SelectedItem("ImagesID").ToString())
                Else
                    ItemID = TypeDescriptor.GetConverter(ConvertGuid2).ConvertFrom(TextBox_ImageID.Text)
                End If

                ds1 = the_svc.EXE_SQL_CAL("", "select JPGImage from Public_FileStore where ImagesID='" & ItemID.ToString & "' and LicenseNumber='" & LicenseNumber & "'" & global_sql & "", txtMsg, txtAffectRows, sp, False, sp, Nothing, Province, SYS_DBConnection.DetectionUnit, LicenseNumber, sp1, True)

                sJPGPicData = ds1.Tables(0).Rows(0).Item("JPGImage")

                Dim Stream As MemoryStream = New MemoryStream(sJPGPicData)
                Dim BitImage As BitmapImage = New BitmapImage

                BitImage.BeginInit()
                BitImage.StreamSource = Stream
                BitImage.EndInit()
                Notes_ReportType.Source = BitImage


                Notes_ReportType.StretchDirection = StretchDirection.DownOnly

            Catch ex As Exception

            End Try
            '*********************************************************************

        Catch ex As Exception

            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical + vbOKOnly, SYS_IsRegister.SoftWare_Name)
            Return

        End Try
    End Sub

    Private Sub Button_notes_Close_Click(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs) Handles Button_notes_Close.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Opens Window_Record_P with the serial, Label5 content and Limits_Pz of whichever
    ''' report-management opener is set; the page is used when the window field is Nothing.
    ''' </summary>
    Private Sub Button_notes_p_Click(sender As Object, e As RoutedEventArgs) Handles Button_notes_p.Click
        Dim Dialog_Pz As Window_Record_P
        If Window_FLDQJC_ReportManage_Page Is Nothing Then
            Dialog_Pz = New Window_Record_P(FLDQJC_ReportManage_Page.Label_Serialnumber.Content, FLDQJC_ReportManage_Page.Label5.Content, FLDQJC_ReportManage_Page.Limits_Pz)
        Else
            Dialog_Pz = New Window_Record_P(Window_FLDQJC_ReportManage_Page.Label_Serialnumber.Content, Window_FLDQJC_ReportManage_Page.Label5.Content, Window_FLDQJC_ReportManage_Page.Limits_Pz)
        End If

        Dialog_Pz.ShowDialog()
    End Sub

    ''' <summary>
    ''' Shows the double-clicked original record in Notes_ReportType; a missing row or NULL image is
    ''' reported in a message box.
    ''' </summary>
    Private Sub FLDQJC_notesDataGrid_MouseDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Input.MouseButtonEventArgs) Handles FLDQJC_notesDataGrid.MouseDoubleClick

        Try
            Me.Cursor = Cursors.Wait
            Dim ds1 As DataSet
            Dim sJPGPicData As Byte()
            '*********************************************************************
            ItemID = TypeDescriptor.GetConverter(ConvertGuid2).ConvertFrom(FLDQJC_notesDataGrid.SelectedItem("ImagesID").ToString())
            ds1 = the_svc.EXE_SQL_CAL("", "select JPGImage from Public_FileStore where ImagesID='" & ItemID.ToString & "' and LicenseNumber='" & LicenseNumber & "'" & global_sql & "", txtMsg, txtAffectRows, sp, False, sp, Nothing, Province, SYS_DBConnection.DetectionUnit, LicenseNumber, sp1, True)

            sJPGPicData = ds1.Tables(0).Rows(0).Item("JPGImage")

            Dim Stream As MemoryStream = New MemoryStream(sJPGPicData)
            Dim BitImage As BitmapImage = New BitmapImage

            BitImage.BeginInit()
            BitImage.StreamSource = Stream
            BitImage.EndInit()
            Notes_ReportType.Source = BitImage
            Notes_ReportType.StretchDirection = StretchDirection.DownOnly
            Me.Cursor = Cursors.Arrow
            '*********************************************************************

        Catch ex As Exception

            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical + vbOKOnly, SYS_IsRegister.SoftWare_Name)
            Return

        End Try
    End Sub


    ''' <summary>
    ''' Adds a design-evaluation attachment image under FType after previewing it in
    ''' Notes_ReportType; the preview stays even when the save is declined.
    ''' </summary>
    Private Sub Button_SJPJ_Add_Click(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs) Handles Button_SJPJ_Add.Click

        Try
            '保存数据到数据库
            ofd.DefaultExt = ".jpg" '设置默认格式——可以不设  
            ofd.Filter = "JPG图片文件|*.jpg|PNG图片文件|*.png" '可选文件类型的设置  
            If ofd.ShowDialog = True Then
                strDIR = ofd.FileName '获得文件名；
                FileName = ofd.SafeFileName '获得短文件名  

                Dim BitImage As BitmapImage = New BitmapImage(New Uri(strDIR))

                Notes_ReportType.Source = BitImage
                Notes_ReportType.StretchDirection = StretchDirection.DownOnly

                If MsgBox("您选择的文件是：" & strDIR & "，要将此文件保存到数据库中吗?", MsgBoxStyle.YesNo + MsgBoxStyle.Question, "提 示") = MsgBoxResult.Yes Then
                    Save_File(strDIR, "JPGimage", FType)
                End If

            End If
        Catch ex As Exception

            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical + vbOKOnly, SYS_IsRegister.SoftWare_Name)
            Return

        End Try

    End Sub

    ''' <summary>
    ''' Replaces the image bytes of a row through Update_File, keeping this dialog's short file
    ''' name.
    ''' </summary>
    Private Sub Button_SJPJ_Update_Click(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs) Handles Button_SJPJ_Update.Click

        Try
            '保存数据到数据库
            ofd.DefaultExt = ".jpg" '设置默认格式——可以不设  
            ofd.Filter = "JPG图片文件|*.jpg|PNG图片文件|*.png" '可选文件类型的设置  
            If ofd.ShowDialog = True Then
                strDIR = ofd.FileName '获得文件名；
                FileName = ofd.SafeFileName '获得短文件名  
                If MsgBox("您选择的文件是：" & strDIR & "，要将此文件保存到数据库中吗?", MsgBoxStyle.YesNo + MsgBoxStyle.Question, "提 示") = MsgBoxResult.Yes Then
                    Update_File(strDIR, "jpgimage")
                End If
            End If
        Catch ex As Exception

            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical + vbOKOnly, SYS_IsRegister.SoftWare_Name)
            Return

        End Try
    End Sub

    ''' <summary>
    ''' Deletes one attachment after confirmation, matched by ImagesID, the exact serial, FType and
    ''' licence, then reloads and rebinds the list.
    ''' </summary>
    Private Sub Button_SJPJ_Delete_Click(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs) Handles Button_SJPJ_Delete.Click

        Try

            If MsgBox("真的要删除当前选择的文件吗？", MsgBoxStyle.YesNo + MsgBoxStyle.Question, "删除确认") = MsgBoxResult.Yes Then
                ItemID = TypeDescriptor.GetConverter(ConvertGuid2).ConvertFrom(FLDQJC_ImageDataGrid1.SelectedItem("ImagesID").ToString())

                the_svc.EXE_SQL_CAL("", "Delete From Public_FileStore Where SerialNumber= '" & SqlLiteral(sSerialnumber) & "' and FileType='" & FType & "' and ImagesID='" & ItemID.ToString & "' and LicenseNumber='" & LicenseNumber & "' " & global_sql & "", txtMsg, txtAffectRows, sp, False, sp, Nothing, Province, SYS_DBConnection.DetectionUnit, LicenseNumber, sp1, True)
                Dim ds1 As DataSet = the_svc.EXE_SQL_CAL("", "Select * from Public_FileStore Where  SerialNumber like '%" & SqlLiteral(sSerialnumber) & "%' and FileType like '%" & FType & "%' " & global_sql & " Order by SortID", txtMsg, txtAffectRows, sp, False, sp, Nothing, Province, SYS_DBConnection.DetectionUnit, LicenseNumber, sp1, True)

                FLDQJC_ImageDataGrid1.ItemsSource = Nothing
                FLDQJC_ImageDataGrid1.ItemsSource = ds1.Tables(0).DefaultView
                FLDQJC_ImageDataGrid1.SelectedIndex = 0

                MsgBox("删除成功！", vbInformation, "提示")
            End If
        Catch ex As Exception

            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical + vbOKOnly, SYS_IsRegister.SoftWare_Name)
            Return

        End Try
    End Sub

    ''' <summary>
    ''' Moves the design-evaluation selection one row up and shows an image; errors inside the inner
    ''' Try are swallowed and leave the current picture.
    ''' </summary>
    Private Sub Button_SJPJ_UP_Click(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs) Handles Button_SJPJ_UP.Click

        Try
            Dim ds1 As DataSet
            Dim sJPGPicData As Byte()
            '*********************************************************************

            FLSJPJ_DataGrid.SelectedIndex = FLSJPJ_DataGrid.SelectedIndex - 1
            '*************************************************************
            Try

                Dim idLength As Integer = Len(Trim(FLDQJC_notesDataGrid.SelectedItem("ImagesID").ToString()))
                If idLength > 0 Then
                    ItemID = TypeDescriptor.GetConverter(ConvertGuid2).ConvertFrom(FLDQJC_notesDataGrid.SelectedItem("ImagesID").ToString())
                Else
                    ItemID = TypeDescriptor.GetConverter(ConvertGuid2).ConvertFrom(TextBox_ImageID.Text)
                End If

                ds1 = the_svc.EXE_SQL_CAL("", "select JPGImage from Public_FileStore where ImagesID='" & ItemID.ToString & "' and LicenseNumber='" & LicenseNumber & "'" & global_sql & "", txtMsg, txtAffectRows, sp, False, sp, Nothing, Province, SYS_DBConnection.DetectionUnit, LicenseNumber, sp1, True)

                sJPGPicData = ds1.Tables(0).Rows(0).Item("JPGImage")

                Dim Stream As MemoryStream = New MemoryStream(sJPGPicData)
                Dim BitImage As BitmapImage = New BitmapImage

                BitImage.BeginInit()
                BitImage.StreamSource = Stream
                BitImage.EndInit()
                Image_ReportType.Source = BitImage
                Image_ReportType.StretchDirection = StretchDirection.DownOnly

            Catch ex As Exception

            End Try
            '*************************************************************

        Catch ex As Exception

            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical + vbOKOnly, SYS_IsRegister.SoftWare_Name)
            Return

        End Try
    End Sub

    ''' <summary>
    ''' Moves the design-evaluation selection one row down and shows an image; errors inside the
    ''' inner Try are swallowed.
    ''' </summary>
    Private Sub Button_SJPJ_Down_Click(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs) Handles Button_SJPJ_Down.Click

        Try
            Dim ds1 As DataSet
            Dim sJPGPicData As Byte()

            ' *********************************************************************

            FLSJPJ_DataGrid.SelectedIndex = FLSJPJ_DataGrid.SelectedIndex + 1

            Try

                Dim idLength As Integer = Len(Trim(FLDQJC_ImageDataGrid1.SelectedItem("ImagesID").ToString()))
                If idLength > 0 Then
                    ItemID = TypeDescriptor.GetConverter(ConvertGuid2).ConvertFrom(FLDQJC_ImageDataGrid1.SelectedItem("ImagesID").ToString())
                Else
                    ItemID = TypeDescriptor.GetConverter(ConvertGuid2).ConvertFrom(TextBox_ImageID.Text)
                End If

                ds1 = the_svc.EXE_SQL_CAL("", "select JPGImage from Public_FileStore where ImagesID='" & ItemID.ToString & "' and LicenseNumber='" & LicenseNumber & "'" & global_sql & "", txtMsg, txtAffectRows, sp, False, sp, Nothing, Province, SYS_DBConnection.DetectionUnit, LicenseNumber, sp1, True)

                sJPGPicData = ds1.Tables(0).Rows(0).Item("JPGImage")

                Dim Stream As MemoryStream = New MemoryStream(sJPGPicData)
                Dim BitImage As BitmapImage = New BitmapImage

                BitImage.BeginInit()
                BitImage.StreamSource = Stream
                BitImage.EndInit()
                Notes_ReportType.Source = BitImage
                Notes_ReportType.StretchDirection = StretchDirection.DownOnly

            Catch ex As Exception

            End Try
            '*********************************************************************

        Catch ex As Exception

            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical + vbOKOnly, SYS_IsRegister.SoftWare_Name)
            Return

        End Try
    End Sub

    Private Sub Button_SJPJ_Close_Click(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs) Handles Button_SJPJ_Close.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Shows the double-clicked attachment in Image_SJSH_ReportType, the design-evaluation tab's
    ''' own image area.
    ''' </summary>
    Private Sub FLSJPJ_DataGrid_MouseDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Input.MouseButtonEventArgs) Handles FLSJPJ_DataGrid.MouseDoubleClick

        Try
            Me.Cursor = Cursors.Wait
            Dim ds1 As DataSet
            Dim sJPGPicData As Byte()

            ItemID = TypeDescriptor.GetConverter(ConvertGuid2).ConvertFrom(FLSJPJ_DataGrid.SelectedItem("ImagesID").ToString())
            ds1 = the_svc.EXE_SQL_CAL("", "select JPGImage from Public_FileStore where ImagesID='" & ItemID.ToString & "' and LicenseNumber='" & LicenseNumber & "'" & global_sql & "", txtMsg, txtAffectRows, sp, False, sp, Nothing, Province, SYS_DBConnection.DetectionUnit, LicenseNumber, sp1, True)

            sJPGPicData = ds1.Tables(0).Rows(0).Item("JPGImage")

            Dim Stream As MemoryStream = New MemoryStream(sJPGPicData)
            Dim BitImage As BitmapImage = New BitmapImage

            BitImage.BeginInit()
            BitImage.StreamSource = Stream
            BitImage.EndInit()
            Image_SJSH_ReportType.Source = BitImage
            Image_SJSH_ReportType.StretchDirection = StretchDirection.DownOnly
            Me.Cursor = Cursors.AppStarting

        Catch ex As Exception

            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical + vbOKOnly, SYS_IsRegister.SoftWare_Name)
            Return

        End Try
    End Sub
    '*******************************数据库图片存取图片计算函数*******************************


    '更新数据库中的文件图片
    Sub Update_File(ByVal FileName As String, ByVal jpgorcadfile As String)

        ' Replaces the blob of one existing row with the bytes of FileName: jpgorcadfile names the
        ' column (jpgimage or cadimage) and also picks the stored name. The row is the one
        ' selected in FLDQJC_ImageDataGrid1, and the photo grid is rebound afterwards with its
        ' first row selected.
        Try
            Dim sFileName As String
            Dim FileItemID As Guid = New Guid
            Dim ds1 As DataSet
            Dim sImageFileName As String   ' 变量sImageFileName
            ' Taken from the shared dialog, so it is the last file picked in any handler; the
            ' jpgimage branch below stores it.
            sImageFileName = ofd.SafeFileName   ' 获取文件名
            Dim SFPhoto As FileStream
            Dim bytFileData() As Byte ' 将文件存放字节流文件

            Dim intFileSize As Integer
            Dim BinFile As BinaryReader
            intFileSize = CInt(FileLen(FileName))
            Try

                ' 1,050,000 bytes is slightly above 1 MiB (1,048,576), so a file of exactly 1 MiB
                ' passes. A file of 1,200,000 bytes shows 1.14M and returns without writing
                ' anything; unlike Save_File, nothing is compressed here.
                If intFileSize > 1050000 Then
                    MsgBox("文件大小为：" & Math.Round(intFileSize / (1024 * 1024), 2) & "M，超过1.0M，不能直接上传，请删除当前记录后重新上传文件！", MsgBoxStyle.Information, "提示")
                    Return
                End If

            Catch ex As Exception
                MsgBox("错误：" & ex.Message & "请查找刚修改过的文件位置，然后用<替换当前文件>重新上传！", MsgBoxStyle.Critical + vbOKOnly, SYS_IsRegister.SoftWare_Name)
                Return
            End Try


            ReDim bytFileData(intFileSize)
            ' File.Open with only a mode requests read-write access with no sharing, so it throws
            ' while another program still has the file open, and the outer Catch reports it.
            SFPhoto = File.Open(FileName, FileMode.Open)

            BinFile = New BinaryReader(SFPhoto)
            ' ReadBytes returns a new array holding the whole file, which is what reaches the
            ' service.
            bytFileData = BinFile.ReadBytes(intFileSize)
            BinFile.Close()

            ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''                    

            If jpgorcadfile = "jpgimage" Then
                sFileName = sImageFileName
            Else
                sFileName = TextBox_FileName.Text
            End If

            ItemID = TypeDescriptor.GetConverter(ConvertGuid2).ConvertFrom(FLDQJC_ImageDataGrid1.SelectedItem("ImagesID").ToString())

            ' Besides the blob and file name, the update rewrites SerialNumber to the current
            ' serial. The row is matched by ImagesID and licence only, and the byte array passed
            ' in fills @imgDataT.
            the_svc.EXE_SQL_CAL("", "update Public_FileStore set SerialNumber='" & SqlLiteral(sSerialnumber) & "'," & jpgorcadfile & "=@imgDataT,filename='" & SqlLiteral(sFileName) & "' where ImagesID='" & ItemID.ToString & "' and LicenseNumber='" & LicenseNumber & "'" & global_sql & "", txtMsg, txtAffectRows, sp, sp, sp, bytFileData, Province, SYS_DBConnection.DetectionUnit, LicenseNumber, sp1, True)
            ds1 = the_svc.EXE_SQL_CAL("", "Select * from Public_FileStore Where Serialnumber like '%" & SqlLiteral(sSerialnumber) & "%' and FileType LIKE '%" & FType & "%' " & global_sql & " order by sortid", txtMsg, txtAffectRows, sp, False, sp, Nothing, Province, SYS_DBConnection.DetectionUnit, LicenseNumber, sp1, True)

            FLDQJC_ImageDataGrid1.ItemsSource = ds1.Tables(0).DefaultView
            FLDQJC_ImageDataGrid1.SelectedIndex = 0

            MsgBox("将文件成功保存到数据库中！", vbInformation, "提示")
        Catch ex As Exception

            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical + vbOKOnly, SYS_IsRegister.SoftWare_Name)
            Return

        End Try

    End Sub


    '将文件保存到数据库中
    Sub Save_File(ByVal pathName As String, ByVal JpgORCadFile As String, ByVal sFileType As String)
        ' Inserts a new row for pathName with a fresh Guid as imagesid, writing the bytes into the
        ' column named by JpgORCadFile and sFileType as FileType. The FileName column comes from
        ' the class field FileName, so callers set it first. Afterwards the list for FType, not
        ' for the sFileType argument, is rebound to FLDQJC_notesDataGrid.
        Try

            Dim info As FileInfo = New FileInfo(pathName)
            Dim ds1 As DataSet

            Dim imageData() As Byte
            '如果文件大于1.0M，则将图片压缩
            If info.Length > 1050000 Then
                MsgBox("文件大小为：" & Math.Round(info.Length / (1024 * 1024), 2) & "M，超过1.0M，不能直接上传，系统将自动压缩后上传！", MsgBoxStyle.Information, "提示")

                Dim BinFile As BinaryReader = New BinaryReader(File.Open(pathName, FileMode.Open))
                imageData = BinFile.ReadBytes(info.Length)
                BinFile.Close()

                Dim originalImage As Bitmap = New Bitmap(New MemoryStream(imageData))
                ' Each side is scaled by 0.3 and CInt rounds: a 4000×3000 photo becomes 1200×900.
                Dim thumbnailImage As Bitmap = New Bitmap(CInt(originalImage.Width * thumbnailFactor), CInt(originalImage.Height * thumbnailFactor))
                Dim graphicsHandle As Graphics = Graphics.FromImage(thumbnailImage)

                ' The target rectangle is one pixel larger than the bitmap on each axis, so the
                ' drawn image reaches past its right and bottom edges.
                graphicsHandle.DrawImage(originalImage, 0, 0, thumbnailImage.Width + 1, thumbnailImage.Height + 1)
                Dim stream As MemoryStream = New MemoryStream
                ' The result is always JPEG-encoded, so an oversized PNG is stored as JPEG bytes
                ' while FileName keeps its .png name.
                thumbnailImage.Save(stream, System.Drawing.Imaging.ImageFormat.Jpeg)
                ' The stream is rewound before reading, because Save left its position at the end.
                stream.Position = 0
                ReDim imageData(stream.Length - 1)
                stream.Read(imageData, 0, Convert.ToInt32(stream.Length))

                Dim bmp2 As BitmapImage = New BitmapImage
                bmp2.BeginInit()
                bmp2.StreamSource = New MemoryStream(stream.ToArray)
                bmp2.EndInit()

                MsgBox("图片压缩成功，压缩后文件大小为：" & Math.Round(stream.Length / (1024 * 1024), 2) & "M！", MsgBoxStyle.Information, "提示")

                ' BusinessSubType is always 报告管理. Business type and sub type come from
                ' Window_Loaded, and the compressed bytes fill @imgDataT.
                the_svc.EXE_SQL_CAL("", "Insert into Public_FileStore(imagesid,Serialnumber,BusinessType,BusinessSubType,BusinessSubType1," & JpgORCadFile & ",FileName,FileType,LicenseNumber) values('" & Guid.NewGuid.ToString() & "','" & SqlLiteral(sSerialnumber) & "','" & sBusinessType & "','报告管理','" & sBusinessSubType1 & "',@imgDataT,'" & SqlLiteral(FileName) & "','" & sFileType & "','" & LicenseNumber & "')", txtMsg, txtAffectRows, sp, sp, sp, imageData, Province, SYS_DBConnection.DetectionUnit, LicenseNumber, sp1, True)

            Else
                ' Files at or below the threshold are stored unchanged, read whole into an array
                ' sized from the stream length.
                Dim FS1 As New System.IO.FileStream(pathName, System.IO.FileMode.Open, IO.FileAccess.Read)
                Dim imageData1(FS1.Length - 1) As Byte    ' 将利用文件流读出的内容都放到数组imageData中  

                FS1.Read(imageData1, 0, FS1.Length)
                FS1.Close()

                Dim sqlstr As String
                FS1 = Nothing

                sqlstr = "Insert into Public_FileStore(imagesid,Serialnumber,BusinessType,BusinessSubType,BusinessSubType1," & JpgORCadFile & ",FileName,FileType,LicenseNumber) values('" & Guid.NewGuid.ToString() & "','" & SqlLiteral(sSerialnumber) & "','" & sBusinessType & "','报告管理','" & sBusinessSubType1 & "',@imgDataT,'" & SqlLiteral(FileName) & "','" & sFileType & "','" & LicenseNumber & "')"
                the_svc.EXE_SQL_CAL("", "Insert into Public_FileStore(imagesid,Serialnumber,BusinessType,BusinessSubType,BusinessSubType1," & JpgORCadFile & ",FileName,FileType,LicenseNumber) values('" & Guid.NewGuid.ToString() & "','" & SqlLiteral(sSerialnumber) & "','" & sBusinessType & "','报告管理','" & sBusinessSubType1 & "',@imgDataT,'" & SqlLiteral(FileName) & "','" & sFileType & "','" & LicenseNumber & "')", txtMsg, txtAffectRows, sp, sp, sp, imageData1, Province, SYS_DBConnection.DetectionUnit, LicenseNumber, sp1, True)

            End If

            ' The reload filters on FType, so after adding a photo with FileType 照片文件 the notes
            ' grid shows the rows of the window's own category.
            ds1 = the_svc.EXE_SQL_CAL("", "Select * from Public_FileStore Where Serialnumber like '%" & SqlLiteral(sSerialnumber) & "%' and FileType LIKE '%" & FType & "%' " & global_sql & " order by sortid", txtMsg, txtAffectRows, sp, False, sp, Nothing, Province, SYS_DBConnection.DetectionUnit, LicenseNumber, sp1, True)
            FLDQJC_notesDataGrid.ItemsSource = ds1.Tables(0).DefaultView

            MsgBox("将" & sFileType & "成功保存到数据库中！", MsgBoxStyle.Information, "提示")


        Catch ex As Exception

            Me.Cursor = Cursors.Arrow
            MsgBox("Save_File过程错误：" & ex.Message, MsgBoxStyle.Critical + vbOKOnly, SYS_IsRegister.SoftWare_Name)
            Return

        End Try
    End Sub


    '读取数据库中的文件
    Sub Read_AndSaveToFile(ByVal fileName As String)
        ' Exports the CADImage blob of the row whose ID is in TextBox_ImageID to fileName. With no
        ' matching row Rows(0) throws; a NULL blob fails the cast; both are reported here and not
        ' rethrown.
        Try
            Dim ds1 As DataSet
            Dim sData As Byte()
            Dim ImagesID As Guid = New Guid

            ds1 = the_svc.EXE_SQL_CAL("", "select CADImage,FileName from Public_FileStore where imagesid='" & SqlLiteral(TextBox_ImageID.Text) & "' and LicenseNumber='" & LicenseNumber & "' " & global_sql & "", txtMsg, txtAffectRows, sp, False, sp, Nothing, Province, SYS_DBConnection.DetectionUnit, LicenseNumber, sp1, True)

            sData = ds1.Tables(0).Rows(0).Item("CADImage")

            Dim targetFile As New IO.FileInfo(fileName)
            ' FileMode.Create overwrites an earlier export of the same name in temp\.
            Dim objFS As IO.FileStream = targetFile.Open(IO.FileMode.Create, IO.FileAccess.Write)
            objFS.Write(sData, 0, sData.Length)
            objFS.Close()

            ' The same success text is shown for a view-only open and for an edit, since both
            ' buttons export through this method.
            MsgBox("成功将CAD文件从数据库中读取并保存到本地，请修改完成后不要改变文件位置并单击<保存到数据库>按钮！", MsgBoxStyle.Information, "提示")
        Catch ex As Exception

            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical + vbOKOnly, SYS_IsRegister.SoftWare_Name)
            Return

        End Try
    End Sub

    ''' <summary>
    ''' Runs the import dialog for this serial with no row ID, then reloads the 原始记录文件 rows whatever
    ''' the dialog returns. Both branches are identical, so a cancelled import still refreshes Grid2
    ''' and the notes grid.
    ''' </summary>
    Private Sub Button_Import_Click(sender As Object, e As RoutedEventArgs) Handles Button_Import.Click

        Dim dialog As New Window_Public_FileStoreImport(sSerialnumber, sBusinessType, sBusinessSubType1, "", False, 0, "")
        dialog.ShowDialog()


        Try

            If dialog.DialogResult = True Then
                ' This filter names the category literally instead of using FType, so it lists
                ' original records even when the window opened for another category.
                Dim sql As String = "Select * FROM Public_FileStore WHERE   (SerialNumber LIKE '%" & SqlLiteral(sSerialnumber) & "%') AND (FileType LIKE '%原始记录文件%') " & global_sql & " order by sortid"
                Dim dssel As DataSet = the_svc.EXE_SQL_CAL("", sql, txtMsg, txtAffectRows, sp, False, sp, Nothing, Province, SYS_DBConnection.DetectionUnit, LicenseNumber, sp1, True)

                Grid2.DataContext = dssel.Tables(0).DefaultView
                FLDQJC_notesDataGrid.ItemsSource = dssel.Tables(0).DefaultView

            Else
                Dim sql As String = "Select * FROM Public_FileStore WHERE   (SerialNumber LIKE '%" & SqlLiteral(sSerialnumber) & "%') AND (FileType LIKE '%原始记录文件%') " & global_sql & " order by sortid"
                Dim dssel As DataSet = the_svc.EXE_SQL_CAL("", sql, txtMsg, txtAffectRows, sp, False, sp, Nothing, Province, SYS_DBConnection.DetectionUnit, LicenseNumber, sp1, True)

                Grid2.DataContext = dssel.Tables(0).DefaultView
                FLDQJC_notesDataGrid.ItemsSource = dssel.Tables(0).DefaultView

            End If


        Catch ex As Exception

            ' 错误处理    
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical + vbOKOnly, "提示")
            Return
        End Try


    End Sub

    ''' <summary>
    ''' A click fits the picture to its scroll area minus 2 pixels: a 600×400 viewport gives
    ''' 598×398.
    ''' </summary>
    Private Sub Notes_ReportType_MouseLeftButtonDown(sender As Object, e As Input.MouseButtonEventArgs) Handles Notes_ReportType.MouseLeftButtonDown
        Notes_ReportType.Height = ScrollViewer1.ActualHeight - 2
        Notes_ReportType.Width = ScrollViewer1.ActualWidth - 2
    End Sub

    ''' <summary>
    ''' Each wheel event changes both sides by a fixed 10 pixels from the current rendered size,
    ''' whatever the size of Delta: 598×398 becomes 608×408 on a wheel-up.
    ''' </summary>
    Private Sub Notes_ReportType_MouseWheel(sender As Object, e As Input.MouseWheelEventArgs) Handles Notes_ReportType.MouseWheel
        If e.Delta > 0 Then
            Notes_ReportType.Height = Notes_ReportType.ActualHeight + 10
            Notes_ReportType.Width = Notes_ReportType.ActualWidth + 10
        Else
            Notes_ReportType.Height = Notes_ReportType.ActualHeight - 10
            Notes_ReportType.Width = Notes_ReportType.ActualWidth - 10
        End If
    End Sub

    ''' <summary>
    ''' Same fit-to-viewport rule for the photo image, using ScrollViewer2.
    ''' </summary>
    Private Sub Image_ReportType_MouseLeftButtonDown(ByVal sender As Object, ByVal e As System.Windows.Input.MouseButtonEventArgs) Handles Image_ReportType.MouseLeftButtonDown
        Image_ReportType.Height = ScrollViewer2.ActualHeight - 2
        Image_ReportType.Width = ScrollViewer2.ActualWidth - 2
    End Sub

    ''' <summary>
    ''' Same fixed 10-pixel zoom step for the photo image.
    ''' </summary>
    Private Sub image_ReportType_MouseWheel(sender As Object, e As Input.MouseWheelEventArgs) Handles Image_ReportType.MouseWheel
        If e.Delta > 0 Then
            Image_ReportType.Height = Image_ReportType.ActualHeight + 10
            Image_ReportType.Width = Image_ReportType.ActualWidth + 10
        Else
            Image_ReportType.Height = Image_ReportType.ActualHeight - 10
            Image_ReportType.Width = Image_ReportType.ActualWidth - 10
        End If
    End Sub

    Private Sub Tabitem5_Loaded(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs) Handles Tabitem5.Loaded

    End Sub

    ''' <summary>
    ''' Loads a document into TextControl_record using load settings and a stream type given as
    ''' numeric casts; nothing is written to the database here, which is Button2's job.
    ''' </summary>
    Private Sub Button1_Click(sender As Object, e As RoutedEventArgs) Handles Button1.Click
        Dim loadSettings As TXTextControl.LoadSettings = New TXTextControl.LoadSettings()
        loadSettings.ApplicationFieldFormat = CType(7, TXTextControl.ApplicationFieldFormat)

        Try
            ' Load failures are shown in a message box and go no further.
            TextControl_record.Load(CType(3839, TXTextControl.StreamType), loadSettings)
        Catch exc As Exception
            MessageBox.Show(exc.Message, "Error loading document.", MessageBoxButton.OK, MessageBoxImage.Error)
        End Try
    End Sub

    Private Sub Tabitem5_MouseUp(sender As Object, e As Windows.Input.MouseButtonEventArgs) Handles Tabitem5.MouseUp

    End Sub

    ''' <summary>
    ''' Writes TextControl_record's document as the 检测报告电子档案 blob of this serial, updating the
    ''' existing row or inserting a new one.
    ''' </summary>
    Private Sub Button2_Click(sender As Object, e As RoutedEventArgs) Handles Button2.Click
        Try

            Dim sql As String
            Dim dataopt As New Class_DataOpt(ConntionString_SQL)

            ' A serial of two characters or fewer is rejected before any database call: AB stops
            ' here, ABC goes on.
            If sSerialnumber Is Nothing Then
                MsgBox("报告编号有误，无法保存！",, )
                Return
            End If
            If sSerialnumber.Length <= 2 Then
                MsgBox("报告编号有误，无法保存！",, )
                Return
            End If
            ReDim the_word(TextControl_record.Text.Length)
            ' Save fills the_word with the document in the control's internal format, the same
            ' format LoadFile reads back.
            TextControl_record.Save(the_word, TXTextControl.BinaryStreamType.InternalUnicodeFormat)

            Dim selectMsg As String = 0
            Dim matchCount As Integer = 0
            ' This select only decides update against insert: any row count reported into matchCount
            ' means update. The update rewrites DocumentFile on every matching row and leaves
            ' FileName alone. A new row gets the file name 数据流.
            the_svc.EXE_SQL_CAL("", "select * from Public_FileStore where SerialNumber='" & SqlLiteral(sSerialnumber) & "'  and FileType='检测报告电子档案' and LicenseNumber='" & LicenseNumber & "'" & global_sql & "", selectMsg, matchCount, sp, False, sp, Nothing, Province, SYS_DBConnection.DetectionUnit, LicenseNumber, sp1, True)

            If matchCount > 0 Then
                sql = "UPDATE Public_FileStore SET DocumentFile = @imgDataT where SerialNumber='" & SqlLiteral(sSerialnumber) & "' and FileType='检测报告电子档案' and LicenseNumber='" & LicenseNumber & "'" & global_sql & ""
            Else
                sql = "Insert into Public_FileStore(imagesid,Serialnumber,BusinessType,BusinessSubType,BusinessSubType1,DocumentFile,FileName,FileType,LicenseNumber) values('" & Guid.NewGuid.ToString() & "','" & SqlLiteral(sSerialnumber) & "','" & sBusinessType & "','报告管理','" & sBusinessSubType1 & "',@imgDataT,'数据流','检测报告电子档案','" & LicenseNumber & "')"
            End If
            ' The same byte array serves both statements through @imgDataT; the message box then
            ' shows the text the service left in txtMsg.
            the_svc.EXE_SQL_CAL("", sql, txtMsg, txtAffectRows, sp, sp, sp, the_word, Province, SYS_DBConnection.DetectionUnit, LicenseNumber, sp1, True)
            MsgBox(txtMsg)
        Catch ex As Exception
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, "提示")
            Return

        End Try

    End Sub

    Private Sub Button3_Click(sender As Object, e As RoutedEventArgs) Handles Button3.Click
        Close()
    End Sub

    Private Sub Tabitem5_GotFocus(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs) Handles Tabitem5.GotFocus
    End Sub

    Private Sub TabControl1_Loaded(sender As Object, e As RoutedEventArgs) Handles TabControl1.Loaded

    End Sub

    ''' <summary>
    ''' Loads the report document into TextControl_record when the window's category is 检测报告电子档案;
    ''' for other categories only the display colour is set.
    ''' </summary>
    Private Sub LoadFile()

        Try
            Dim styleTX As TXTextControl.WPF.TextControlColors = New TXTextControl.WPF.TextControlColors()
            styleTX.DesktopColor = System.Windows.Media.Colors.Black
            Me.TextControl_record.DisplayColors = styleTX

            If sFileType = "检测报告电子档案" Then
                If is_scan = True Then
                    ' With is_scan set, the document is loaded from img0000.PDF in the application
                    ' folder and the database is not read.
                    TextControl_record.Load(System.AppDomain.CurrentDomain.BaseDirectory & "img0000.PDF", TXTextControl.StreamType.InternalUnicodeFormat)
                Else
                    Dim ds As DataSet = the_svc.EXE_SQL_CAL("", "select DocumentFile from Public_FileStore   where SerialNumber='" & SqlLiteral(sSerialnumber) & "' and FileType='检测报告电子档案' and LicenseNumber='" & LicenseNumber & "'" & global_sql & "", txtMsg, txtAffectRows, sp, False, sp, Nothing, Province, SYS_DBConnection.DetectionUnit, LicenseNumber, sp1, True)
                    Dim sData As Byte() = Nothing
                    ' A missing row and a NULL DocumentFile are treated alike: both lead to the
                    ' message asking for a document to be added, not to an exception.
                    If ds.Tables(0).Rows.Count > 0 AndAlso Not IsDBNull(ds.Tables(0).Rows(0).Item("DocumentFile")) Then
                        sData = ds.Tables(0).Rows(0).Item("DocumentFile")
                    End If
                    If sData Is Nothing Then
                        MsgBox("无检测报告电子档案，清添加！", MsgBoxStyle.Exclamation, "提示")
                    Else
                        TextControl_record.Load(sData, TXTextControl.BinaryStreamType.InternalUnicodeFormat)
                    End If
                End If
            End If

        Catch ex As Exception

            ' Any load failure closes the whole window, as Window_Loaded does.
            Me.Close()
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical + vbOKOnly, SYS_IsRegister.SoftWare_Name)
            Return

        End Try
    End Sub

    ''' <summary>
    ''' BeginInvoke queues LoadFile on the dispatcher, so it runs after this Loaded handler has
    ''' returned.
    ''' </summary>
    Private Sub TextControl_record_Loaded(sender As Object, e As RoutedEventArgs) Handles TextControl_record.Loaded
        TextControl_record.Dispatcher.BeginInvoke(New Action(AddressOf LoadFile))
    End Sub

    '将文本值转换为SQL字符串常量内容（单引号成对书写）
    Private Shared Function SqlLiteral(ByVal value As String) As String
        ' Doubles each single quote so the value fits inside a SQL string literal: A'1 becomes
        ' A''1, and Nothing becomes an empty string.
        If value Is Nothing Then
            Return ""
        End If
        Return value.Replace("'", "''")
    End Function

End Class
