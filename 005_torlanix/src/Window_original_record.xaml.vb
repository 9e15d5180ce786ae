Imports System.Windows
Imports System.Windows.Media
Imports System.Windows.Input
Imports Microsoft.Reporting.WinForms

''' <summary>
''' Shows one lightning-protection detection original record in a local RDLC report viewer and logs
''' each print to the database. The constructor stores the serial number and the Is_Temp flag; the
''' Loaded handler then fetches the record's basic information and its test items through the_svc,
''' picks the report file and header parameters by ReportType, and binds the basic information as
''' DataSet1. The subreport handler supplies DataSet3 from daset_testitem, so that field must be
''' filled before RefreshReport starts rendering. When printing begins, a row describing the print
''' is inserted through the same service. With Is_Temp "0" the test items come from the saved
''' record; with "1" they come from a blank per-type template table.
''' </summary>
Public Class Window_original_record
    Dim cdo As New Class_DataOpt(SYS_DBConnection.ConntionString_SQL)
    Dim cdo_province As New Class_DataOpt(SYS_DBConnection.ConntionString_CenterServer)
    ''' <summary>
    ''' Filled once in Loaded; only its first table is bound to the main report as DataSet1.
    ''' </summary>
    Dim daset_basicinfo As DataSet
    ''' <summary>
    ''' Holds the rows for the subreport. Loaded fills it from fldqjc_testitem when Is_Temp is "0",
    ''' or from a template table when Is_Temp is "1" and ReportType matches a case; otherwise it
    ''' stays Nothing and the subreport handler's Tables(0) access throws.
    ''' </summary>
    Dim daset_testitem As DataSet
    ''' <summary>
    ''' Set by the constructor and placed in every query in this window with single quotes doubled,
    ''' so a serial such as AB'1 is sent as AB''1 inside the literal.
    ''' </summary>
    Dim report_Serialnumber As String
    ''' <summary>
    ''' "0" means print with saved data and "1" means print a blank template; it selects the data
    ''' source, the Is_Temp report parameter and the print-log wording.
    ''' </summary>
    Dim Is_Temp As String = ""
    ''' <summary>
    ''' Every SQL statement in this window, both reads and the print-log insert, goes through
    ''' EXE_SQL_CAL on this service object.
    ''' </summary>
    Dim the_svc As New torlanix.SVC.Service1
    ''' <summary>
    ''' Passed to every service call, so each call reuses the same message and row-count variables.
    ''' </summary>
    Dim txtMsg As String = ""
    Dim txtAffectRows As Int32 = 0
    ''' <summary>
    ''' Passed in three argument positions of each EXE_SQL_CAL call.
    ''' </summary>
    Dim sp As Boolean = True

    Private Sub Window_original_record_Loaded(sender As Object, e As System.Windows.RoutedEventArgs) Handles Me.Loaded
        Try
            StyleValue = Me
            ZT_Style(StyleValue)
            ' Borderless, transparent window with a 2-pixel border whose alpha of 0x50 keeps the
            ' border mostly see-through.
            Me.WindowStyle = Windows.WindowStyle.None
            Me.Background = Brushes.Transparent
            Me.BorderThickness = New Thickness(2)
            Me.BorderBrush = New SolidColorBrush(System.Windows.Media.Color.FromArgb(&H50, &H61, &H79, &H96))
            ' The string values are converted implicitly to Double; the white shadow falls
            ' downward at 270 degrees with a depth of 1.
            Me.Effect = New System.Windows.Media.Effects.DropShadowEffect() With {.BlurRadius = "6", .Color = System.Windows.Media.Color.FromArgb(&HFF, &HFF, &HFF, &HFF), .Direction = "270", .Opacity = "0.75", .ShadowDepth = "1"}
            Me.ResizeMode = Windows.ResizeMode.NoResize
            CreateWindowTitleBar1(Me, Me.Grid_main, Nothing, Nothing, "", 0, 0, Nothing, Nothing, 0, 35, "防雷装置检测原始记录打印", Nothing, "0")

            Dim sql As String = ""
            Dim Provi As Integer = 0
            ' Basic information is matched on both serial number and LicenseNumber. global_sql is
            ' appended unescaped straight after the last condition, so it must be empty or begin
            ' with a connector such as " and".
            daset_basicinfo = the_svc.EXE_SQL_CAL("", "select * from View_fldqjc_basicinformation where serialnumber= '" & Replace(report_Serialnumber, "'", "''") & "' and LicenseNumber='" & Replace(LicenseNumber, "'", "''") & "'" & global_sql, txtMsg, txtAffectRows, sp, False, sp, Nothing,
                                               Province, SYS_DBConnection.DetectionUnit, LicenseNumber, sp1, True)
            ' Saved test rows are read only for data mode and are ordered by sequencenumber so the
            ' subreport lists them in inspection order.
            If Is_Temp = "0" Then
                daset_testitem = the_svc.EXE_SQL_CAL("", "select * from fldqjc_testitem where serialnumber= '" & Replace(report_Serialnumber, "'", "''") & "' " & global_sql & " order by sequencenumber asc", txtMsg, txtAffectRows, sp, False, sp, Nothing,
                                               Province, SYS_DBConnection.DetectionUnit, LicenseNumber, sp1, True)
            End If

            ' Each case sets three things: the template table for blank mode, the rdlc file, and
            ' the Title_name, Report_type_number and Type_ID parameters. Report_type_number joins
            ' DetectionUnit_Code with a type code, so code X gives "X-（JZWDQ)- ". There is no Case
            ' Else: an unlisted ReportType leaves the report path unset and, in blank mode,
            ' daset_testitem empty.
            Select Case ReportType
                Case "建（构）筑物"
                    If Is_Temp = "1" Then
                        ' Template tables have no serial filter. The "where 1=1" prefix lets
                        ' global_sql be appended as an "and" clause or left empty.
                        daset_testitem = the_svc.EXE_SQL_CAL("", "select * from TempLate_FLDQJC_JZW where 1=1" & global_sql & "  order by sequencenumber asc", txtMsg, txtAffectRows, sp, False, sp, Nothing,
                                                      Province, SYS_DBConnection.DetectionUnit, LicenseNumber, sp1, True)
                    End If
                    ' The path is set before SetParameters because LocalReport checks parameter
                    ' names against the definition loaded from this path.
                    Me.ReportViewer2.LocalReport.ReportPath = "Report_XCJL/Report_FLDQJC_JZW_Main_original_record.rdlc"
                    Me.ReportViewer2.LocalReport.SetParameters(New ReportParameter("Title_name", "建（构）筑物防雷装置检测原始记录"))
                    Me.ReportViewer2.LocalReport.SetParameters(New ReportParameter("Report_type_number", SYS_DBConnection.DetectionUnit_Code & "-（JZWDQ)- "))
                    Me.ReportViewer2.LocalReport.SetParameters(New ReportParameter("Type_ID", "JL_5.3_JZW "))

                Case "电子信息系统"
                    If Is_Temp = "1" Then
                        daset_testitem = the_svc.EXE_SQL_CAL("", "select * from TempLate_FLDQJC_JSJ where  1=1" & global_sql & "      order by sequencenumber asc", txtMsg, txtAffectRows, sp, False, sp, Nothing,
                                                             Province, SYS_DBConnection.DetectionUnit, LicenseNumber, sp1, True)
                    End If
                    Me.ReportViewer2.LocalReport.ReportPath = "Report_XCJL/Report_FLDQJC_JSJ_Main_original_record.rdlc"
                    Me.ReportViewer2.LocalReport.SetParameters(New ReportParameter("Title_name", "计算机信息系统防雷装置检测原始记录"))
                    Me.ReportViewer2.LocalReport.SetParameters(New ReportParameter("Report_type_number", SYS_DBConnection.DetectionUnit_Code & "-（XXXTDQ)- "))
                    Me.ReportViewer2.LocalReport.SetParameters(New ReportParameter("Type_ID", "JL_5.3_XXXT"))

                Case "银行营业网点"
                    If Is_Temp = "1" Then
                        daset_testitem = the_svc.EXE_SQL_CAL("", "select * from TempLate_FLDQJC_CXS where  1=1" & global_sql & "      order by sequencenumber asc", txtMsg, txtAffectRows, sp, False, sp, Nothing,
                                                             Province, SYS_DBConnection.DetectionUnit, LicenseNumber, sp1, True)
                    End If
                    Me.ReportViewer2.LocalReport.ReportPath = "Report_XCJL/Report_FLDQJC_CXS_Main_original_record.rdlc"
                    Me.ReportViewer2.LocalReport.SetParameters(New ReportParameter("Title_name", "银行营业网点信息系统防雷装置检测原始记录"))
                    Me.ReportViewer2.LocalReport.SetParameters(New ReportParameter("Report_type_number", SYS_DBConnection.DetectionUnit_Code & "-（YHWDDQ)- "))
                    Me.ReportViewer2.LocalReport.SetParameters(New ReportParameter("Type_ID", "JL_5.3_YHWD"))

                Case "通信基站"
                    If Is_Temp = "1" Then
                        daset_testitem = the_svc.EXE_SQL_CAL("", "select * from TempLate_FLDQJC_TXJZ where  1=1" & global_sql & "     order by sequencenumber asc", txtMsg, txtAffectRows, sp, False, sp, Nothing,
                                                             Province, SYS_DBConnection.DetectionUnit, LicenseNumber, sp1, True)
                    End If
                    Me.ReportViewer2.LocalReport.ReportPath = "Report_XCJL/Report_FLDQJC_TXJZ_Main_original_record.rdlc"
                    Me.ReportViewer2.LocalReport.SetParameters(New ReportParameter("Title_name", "移动通信基站原始记录"))
                    Me.ReportViewer2.LocalReport.SetParameters(New ReportParameter("Report_type_number", SYS_DBConnection.DetectionUnit_Code & "-（TXJZDQ)- "))
                    Me.ReportViewer2.LocalReport.SetParameters(New ReportParameter("Type_ID", "JL_5.3_TXJZ"))

                Case "风力发电站"
                    If Is_Temp = "1" Then
                        daset_testitem = the_svc.EXE_SQL_CAL("", "select * from TempLate_FLDQJC_FLFDZ where  1=1" & global_sql & "      order by sequencenumber asc", txtMsg, txtAffectRows, sp, False, sp, Nothing,
                                                             Province, SYS_DBConnection.DetectionUnit, LicenseNumber, sp1, True)
                    End If
                    Me.ReportViewer2.LocalReport.ReportPath = "Report_XCJL/Report_FLDQJC_FLFDZ_Main_original_record.rdlc"
                    Me.ReportViewer2.LocalReport.SetParameters(New ReportParameter("Title_name", "风力发电站防雷装置检测原始记录"))
                    Me.ReportViewer2.LocalReport.SetParameters(New ReportParameter("Report_type_number", SYS_DBConnection.DetectionUnit_Code & "-（FLFDZDQ)- "))
                    Me.ReportViewer2.LocalReport.SetParameters(New ReportParameter("Type_ID", "JL_5.3_FLFDZ"))

                Case "汽车加油站"
                    If Is_Temp = "1" Then
                        daset_testitem = the_svc.EXE_SQL_CAL("", "select * from TempLate_FLDQJC_JYZ where  1=1" & global_sql & "      order by sequencenumber asc", txtMsg, txtAffectRows, sp, False, sp, Nothing,
                                                             Province, SYS_DBConnection.DetectionUnit, LicenseNumber, sp1, True)
                    End If
                    Me.ReportViewer2.LocalReport.ReportPath = "Report_XCJL/Report_FLDQJC_JYZ_Main_original_record.rdlc"
                    Me.ReportViewer2.LocalReport.SetParameters(New ReportParameter("Title_name", "汽车加油站防雷装置检测原始记录"))
                    Me.ReportViewer2.LocalReport.SetParameters(New ReportParameter("Report_type_number", SYS_DBConnection.DetectionUnit_Code & "-（JYZDQ)- "))
                    Me.ReportViewer2.LocalReport.SetParameters(New ReportParameter("Type_ID", "JL_5.3_JYZ"))
                Case "汽车加气站"
                    If Is_Temp = "1" Then
                        daset_testitem = the_svc.EXE_SQL_CAL("", "select * from TempLate_FLDQJC_JQZ where  1=1" & global_sql & "      order by sequencenumber asc", txtMsg, txtAffectRows, sp, False, sp, Nothing,
                                                             Province, SYS_DBConnection.DetectionUnit, LicenseNumber, sp1, True)
                    End If
                    Me.ReportViewer2.LocalReport.ReportPath = "Report_XCJL/Report_FLDQJC_JQZ_Main_original_record.rdlc"
                    Me.ReportViewer2.LocalReport.SetParameters(New ReportParameter("Title_name", "汽车加气站防雷装置检测原始记录"))
                    Me.ReportViewer2.LocalReport.SetParameters(New ReportParameter("Report_type_number", SYS_DBConnection.DetectionUnit_Code & "-（JQZDQ)- "))
                    Me.ReportViewer2.LocalReport.SetParameters(New ReportParameter("Type_ID", "JL_5.3_JQZ"))
                Case "贮气站"
                    If Is_Temp = "1" Then
                        daset_testitem = the_svc.EXE_SQL_CAL("", "select * from TempLate_FLDQJC_CQZ where  1=1" & global_sql & "      order by sequencenumber asc", txtMsg, txtAffectRows, sp, False, sp, Nothing,
                                                             Province, SYS_DBConnection.DetectionUnit, LicenseNumber, sp1, True)
                    End If
                    Me.ReportViewer2.LocalReport.ReportPath = "Report_XCJL/Report_FLDQJC_CQZ_Main_original_record.rdlc"
                    Me.ReportViewer2.LocalReport.SetParameters(New ReportParameter("Title_name", "贮气站防雷装置检测原始记录"))
                    Me.ReportViewer2.LocalReport.SetParameters(New ReportParameter("Report_type_number", SYS_DBConnection.DetectionUnit_Code & "-（CQZDQ)- "))
                    Me.ReportViewer2.LocalReport.SetParameters(New ReportParameter("Type_ID", "JL_5.3_CQZ"))

                Case "危险化学品运输车"
                    If Is_Temp = "1" Then
                        daset_testitem = the_svc.EXE_SQL_CAL("", "select * from TempLate_FLDQJC_YGC where  1=1" & global_sql & "      order by sequencenumber asc", txtMsg, txtAffectRows, sp, False, sp, Nothing,
                                                             Province, SYS_DBConnection.DetectionUnit, LicenseNumber, sp1, True)
                    End If
                    Me.ReportViewer2.LocalReport.ReportPath = "Report_XCJL/Report_FLDQJC_YGC_Main_original_record.rdlc"
                    Me.ReportViewer2.LocalReport.SetParameters(New ReportParameter("Title_name", "危险化学品运输车防雷、防静电装置检测原始记录"))
                    Me.ReportViewer2.LocalReport.SetParameters(New ReportParameter("Report_type_number", SYS_DBConnection.DetectionUnit_Code & "-（WHPCDQ)- "))
                    Me.ReportViewer2.LocalReport.SetParameters(New ReportParameter("Type_ID", "JL_5.3_WHPC"))

                Case "石油库罐区"
                    If Is_Temp = "1" Then
                        daset_testitem = the_svc.EXE_SQL_CAL("", "select * from TempLate_FLDQJC_YK_GQ where  1=1" & global_sql & "      order by sequencenumber asc", txtMsg, txtAffectRows, sp, False, sp, Nothing,
                                                             Province, SYS_DBConnection.DetectionUnit, LicenseNumber, sp1, True)
                    End If
                    Me.ReportViewer2.LocalReport.ReportPath = "Report_XCJL/Report_FLDQJC_YKGQ_Main_original_record.rdlc"
                    Me.ReportViewer2.LocalReport.SetParameters(New ReportParameter("Title_name", "石油库油罐区防雷装置检测原始记录"))
                    Me.ReportViewer2.LocalReport.SetParameters(New ReportParameter("Report_type_number", SYS_DBConnection.DetectionUnit_Code & "-（YKGQDQ)- "))
                    Me.ReportViewer2.LocalReport.SetParameters(New ReportParameter("Type_ID", "JL_5.3_YKGQ"))
                Case "石油库装卸区"
                    If Is_Temp = "1" Then
                        daset_testitem = the_svc.EXE_SQL_CAL("", "select * from TempLate_FLDQJC_YK_ZXQ where  1=1" & global_sql & "      order by sequencenumber asc", txtMsg, txtAffectRows, sp, False, sp, Nothing,
                                                             Province, SYS_DBConnection.DetectionUnit, LicenseNumber, sp1, True)
                    End If
                    Me.ReportViewer2.LocalReport.ReportPath = "Report_XCJL/Report_FLDQJC_YKZXQ_Main_original_record.rdlc"
                    Me.ReportViewer2.LocalReport.SetParameters(New ReportParameter("Title_name", "石油库装卸区防雷装置检测原始记录"))
                    Me.ReportViewer2.LocalReport.SetParameters(New ReportParameter("Report_type_number", SYS_DBConnection.DetectionUnit_Code & "-（YKZXQDQ)- "))
                    Me.ReportViewer2.LocalReport.SetParameters(New ReportParameter("Type_ID", "JL-5.3-YKZXQ"))
                Case "其它场所"
                    If Is_Temp = "1" Then
                        daset_testitem = the_svc.EXE_SQL_CAL("", "select * from TempLate_FLDQJC_QT where  1=1" & global_sql & "      order by sequencenumber asc", txtMsg, txtAffectRows, sp, False, sp, Nothing,
                                                             Province, SYS_DBConnection.DetectionUnit, LicenseNumber, sp1, True)
                    End If
                    ' This case reads the QT template table but renders with the generic TY report
                    ' file.
                    Me.ReportViewer2.LocalReport.ReportPath = "Report_XCJL/Report_FLDQJC_TY_Main_original_record.rdlc"
                    Me.ReportViewer2.LocalReport.SetParameters(New ReportParameter("Title_name", "企业设施或其它场所防雷装置检测原始记录"))
                    Me.ReportViewer2.LocalReport.SetParameters(New ReportParameter("Report_type_number", SYS_DBConnection.DetectionUnit_Code & "-（TYDQ)- "))
                    Me.ReportViewer2.LocalReport.SetParameters(New ReportParameter("Type_ID", "JL_5.3_TY"))
                Case "汽车油气合建站"
                    If Is_Temp = "1" Then
                        daset_testitem = the_svc.EXE_SQL_CAL("", "select * from TempLate_FLDQJC_YQHJZ where  1=1" & global_sql & "     order by sequencenumber asc", txtMsg, txtAffectRows, sp, False, sp, Nothing,
                                                             Province, SYS_DBConnection.DetectionUnit, LicenseNumber, sp1, True)
                    End If
                    Me.ReportViewer2.LocalReport.ReportPath = "Report_XCJL/Report_FLDQJC_YQHJZ_Main_original_record.rdlc"
                    Me.ReportViewer2.LocalReport.SetParameters(New ReportParameter("Title_name", "汽车加油加气合建站防雷装置检测原始记录"))
                    Me.ReportViewer2.LocalReport.SetParameters(New ReportParameter("Report_type_number", SYS_DBConnection.DetectionUnit_Code & "-（JYJQHJZ)- "))
                    Me.ReportViewer2.LocalReport.SetParameters(New ReportParameter("Type_ID", "JL_5.3_JYJQHJZ"))
            End Select

            ' Only the literal "0" sends "0"; any other value, including the default "", makes the
            ' report render in blank-template mode.
            If Is_Temp = "0" Then
                Me.ReportViewer2.LocalReport.SetParameters(New ReportParameter("Is_Temp", "0"))
            Else
                Me.ReportViewer2.LocalReport.SetParameters(New ReportParameter("Is_Temp", "1"))
            End If
            Me.ReportViewer2.SetDisplayMode(Microsoft.Reporting.WinForms.DisplayMode.PrintLayout)
            ' Clearing first keeps a repeated load from stacking a second DataSet1 source on the
            ' report.
            Me.ReportViewer2.LocalReport.DataSources.Clear()
            Me.ReportViewer2.ShowPrintButton = True
            Me.ReportViewer2.ShowExportButton = False
            Me.ReportViewer2.ZoomMode = Microsoft.Reporting.WinForms.ZoomMode.PageWidth
            ' The name DataSet1 must match the dataset name in the rdlc file. A query with no rows
            ' still has a first table, so the report then renders with empty fields.
            Me.ReportViewer2.LocalReport.DataSources.Add(New Microsoft.Reporting.WinForms.ReportDataSource("DataSet1", daset_basicinfo.Tables(0)))
            ' Subreport data is supplied lazily: the handler runs when rendering reaches each
            ' subreport, not at the time it is registered.
            AddHandler Me.ReportViewer2.LocalReport.SubreportProcessing, AddressOf Me.SubReportProcessingEH
            ' Rendering starts here, so daset_testitem and every parameter must already be set.
            Me.ReportViewer2.RefreshReport()
        Catch ex As Exception
            ' Any failure in the steps above stops the rest of the setup; the cursor is reset and
            ' the exception text is shown under the software name.
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SYS_IsRegister.SoftWare_Name)
        End Try
    End Sub
    ''' <summary>
    ''' Every subreport instance receives the same first table of daset_testitem. The name DataSet3
    ''' must match the dataset declared in the subreport definitions.
    ''' </summary>
    Private Sub SubReportProcessingEH(ByVal sender As Object, ByVal e As SubreportProcessingEventArgs)
        Try
            e.DataSources.Add(New Microsoft.Reporting.WinForms.ReportDataSource("DataSet3", daset_testitem.Tables(0)))
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SYS_IsRegister.SoftWare_Name)
        End Try
    End Sub
    ''' <summary>
    ''' r_number is the record's serial number and is_tem the "0"/"1" mode flag. Both are stored
    ''' here, before the Loaded handler reads them.
    ''' </summary>
    Public Sub New(ByVal r_number As String, ByVal is_tem As String)

        ' 此调用是设计器所必需的。
        InitializeComponent()

        ' 在 InitializeComponent() 调用之后添加任何初始化。
        report_Serialnumber = r_number
        ' Stored as given; no check limits it to "0" or "1".
        Is_Temp = is_tem
    End Sub
    ''' <summary>
    ''' Despite its name, this handler runs on the viewer's PrintingBegin event and writes one log
    ''' row each time printing starts.
    ''' </summary>
    Private Sub ReportViewer2_Click(sender As Object, e As EventArgs) Handles ReportViewer2.PrintingBegin
        Dim printComments As String = ""
        Dim bm As String
        ' The log wording records data mode versus blank mode; any other flag value leaves
        ' printComments empty.
        Select Case Is_Temp
            Case "0"
                printComments = "带数据原始记录"
            Case "1"
                printComments = "空原始记录"
        End Select
        bm = ""
        ' Copies comes from the printer settings the viewer holds when printing begins, so two
        ' copies are logged as "2".
        Dim printQuantity As Int16 = ReportViewer2.PrinterSettings.Copies
        bm = printQuantity.ToString
        ' Builds one Public_PrintReport row with a fresh GUID as ID. Now is converted to text
        ' using the current culture. User-supplied strings have quotes doubled, while
        ' printComments and the copy count go in as they are.
        Dim addInsertSql As String = "INSERT INTO Public_PrintReport (ID,SerialNumber,PrintDateTime,PrintName,PrintType,ReportType,PrintACopies,LicenseNumber)Values('" & Guid.NewGuid.ToString & "','" & Replace(report_Serialnumber, "'", "''") & "','" & Now & "','" & Replace(LoginName, "'", "''") & "','" & printComments & "','" & Replace(ReportType, "'", "''") & "','" & bm & "','" & Replace(LicenseNumber, "'", "''") & "')"
        ' The insert uses the same service call as the reads; its row count and message go into
        ' the shared txtAffectRows and txtMsg.
        the_svc.EXE_SQL_CAL("", addInsertSql, txtMsg, txtAffectRows, sp, False, sp, Nothing,
                       Province, SYS_DBConnection.DetectionUnit, LicenseNumber, sp1, True)
    End Sub

End Class
