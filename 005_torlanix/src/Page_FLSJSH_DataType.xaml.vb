' A selection dialog that loads data names and usage categories, both filtered by the license
' number, into two grid tabs, then hands the user's pick back to the caller. The pick goes through
' the shared DataType array and DialogResult. The constructor argument decides which tab is
' visible and sets the title. Window_Loaded fills both grids whichever tab is shown. The OK
' buttons write DataType slot 1, or slots 2 and 3, and close with True. The Cancel buttons close
' with False and leave DataType untouched.
Imports System.Windows.Controls
Imports System.Windows
Imports System.Windows.Markup
Imports System.Windows.Media.Animation
Imports System.Data

Imports System.Windows.Input

Partial Public Class Page_FLSJSH_DataType
    Inherits Window
    ''' <summary>
    ''' Service proxy used for both queries; txtMsg, txtAffectRows and sp are passed to it on every
    ''' call.
    ''' </summary>
    Dim the_svc As New SVC.Service1
    Dim sp As Boolean = True
    Dim txtMsg As String = ""
    Dim txtAffectRows As Integer = 0
    ''' <summary>
    ''' Query results kept for the window's lifetime; their default views back the grids and their
    ''' detail panels.
    ''' </summary>
    Dim SJSH_DataType_Basic As DataSet
    Dim SJSH_IndustryType_Basic As DataSet

    Sub New()
        ' This call is required by the designer.
        InitializeComponent()
        ' Add any initialization after the InitializeComponent() call.

    End Sub
    ''' <summary>
    ''' "IndustryType" and "SubItem_IndustryType" behave the same apart from the title; any other
    ''' value keeps both tabs visible and the default title.
    ''' </summary>
    Public Sub New(ByVal Industry_Type As String)

        ' This call is required by the designer.
        Try
            InitializeComponent()

            ' Add any initialization after the InitializeComponent() call.
            Select Case Industry_Type
                Case "DataType"
                    Me.Title = "请选择资料名称"
                    Me.TabItem_DataType.Focus()
                    Me.TabItem_IndustryType.Visibility = Windows.Visibility.Collapsed
                Case "IndustryType"
                    Me.Title = "请选择总项目使用类别"
                    Me.TabItem_IndustryType.Focus()
                    Me.TabItem_DataType.Visibility = Windows.Visibility.Collapsed
                Case "SubItem_IndustryType"
                    Me.Title = "请选择子项目使用类别"
                    Me.TabItem_IndustryType.Focus()
                    Me.TabItem_DataType.Visibility = Windows.Visibility.Collapsed
                Case Else

            End Select


        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SYS_IsRegister.SoftWare_Name)
        End Try
    End Sub
    Private Sub Window_Loaded(sender As Object, e As RoutedEventArgs) Handles MyBase.Loaded
        Try
            StyleValue = Me
            ZT_Style(StyleValue)

            ' Single quotes in the license number are doubled before it is placed inside the SQL
            ' literal, so O'Brien becomes O''Brien; global_sql is appended after that filter.
            SJSH_DataType_Basic = the_svc.EXE_SQL_CAL("", "Select * From DD_FLSJSH_DataType where LicenseNumber='" & Replace(LicenseNumber, "'", "''") & "'" & global_sql, _
                                                      txtMsg, txtAffectRows, sp, False, True, Nothing, Province, SYS_DBConnection.DetectionUnit, LicenseNumber, sp1, True)
            ' With no rows nothing is bound, and the grid stays empty. Otherwise, selecting index
            ' 0 makes the first row current for the detail grid that shares the same view.
            If SJSH_DataType_Basic.Tables(0).Rows.Count <> 0 Then
                Me.Grid_DataType.DataContext = SJSH_DataType_Basic.Tables(0).DefaultView
                Me.DD_FLSJSH_DataTypeDataGrid.ItemsSource = SJSH_DataType_Basic.Tables(0).DefaultView
                Me.DD_FLSJSH_DataTypeDataGrid.SelectedIndex = 0
            End If

            SJSH_IndustryType_Basic = the_svc.EXE_SQL_CAL("", "Select * From DD_FLSJSH_IndustryType where LicenseNumber='" & Replace(LicenseNumber, "'", "''") & "'" & global_sql, _
                                                          txtMsg, txtAffectRows, sp, False, True, Nothing, Province, SYS_DBConnection.DetectionUnit, LicenseNumber, sp1, True)
            If SJSH_IndustryType_Basic.Tables(0).Rows.Count <> 0 Then
                Me.Grid1.DataContext = SJSH_IndustryType_Basic.Tables(0).DefaultView
                Me.DD_FLSJSH_IndustryTypeDataGrid.ItemsSource = SJSH_IndustryType_Basic.Tables(0).DefaultView
                Me.DD_FLSJSH_IndustryTypeDataGrid.SelectedIndex = 0
            End If


        Catch ex As Exception
            ' One handler covers both queries, so if the first one fails the second is never run.
            MsgBox("数据加载错误，请检查网络连接！", MsgBoxStyle.Critical, "防雷业务综合管理平台")
        End Try
    End Sub
    Private Sub Button_FLSJSH_DataTypeOK_Click(sender As Object, e As RoutedEventArgs) Handles Button_FLSJSH_DataTypeOK.Click
        Try

            ' In VB an empty string also equals Nothing, so an empty text box triggers this prompt
            ' too.
            If Me.TextBox_DataType.Text = Nothing Then
                MsgBox("请选择资料名称！", MsgBoxStyle.Information, "提示")
            Else
                ' The whole accumulated text, check marks and spacing included, is stored as the
                ' result.
                DataType(1) = Me.TextBox_DataType.Text
                Me.DialogResult = True
                Me.Close()
            End If
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SYS_IsRegister.SoftWare_Name)
        End Try
    End Sub

    Private Sub DD_FLSJSH_DataTypeDataGrid_MouseDoubleClick(sender As Object, e As MouseButtonEventArgs) Handles DD_FLSJSH_DataTypeDataGrid.MouseDoubleClick
        Try

            ' Each double-click appends the row's DataType. Picking A and then B gives "(√) A
            ' (√) B", and picking the same row twice adds it twice. With no row selected the
            ' lookup throws and the handler shows the error.
            If Me.TextBox_DataType.Text = Nothing Then

                Me.TextBox_DataType.Text = "(√) " & Me.DD_FLSJSH_DataTypeDataGrid.SelectedItem("DataType")

            Else
                Me.TextBox_DataType.Text = Me.TextBox_DataType.Text & "    (√) " & Me.DD_FLSJSH_DataTypeDataGrid.SelectedItem("DataType")
            End If
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SYS_IsRegister.SoftWare_Name)
        End Try
    End Sub

    Private Sub Button_IndustryOK_Click(sender As Object, e As RoutedEventArgs) Handles Button_IndustryOK.Click
        Try
            ' The selected row's IndustryType is shown for confirmation. Answering No leaves the
            ' dialog open. With no selection, the lookup throws and ends up in the catch.
            If MsgBox("请根据该项目的性质选择正的使用类别，行业类别在今后的统计、查询、分类汇总至关重要。您选择的所属类别是：<" & Me.DD_FLSJSH_IndustryTypeDataGrid.SelectedItem("IndustryType").ToString & ">,确认码？", MsgBoxStyle.Question + MsgBoxStyle.YesNo, "确认") = MsgBoxResult.Yes Then
                DialogResult = True
                ' Slot 2 holds the ID as text, and slot 3 holds the category name.
                DataType(2) = Me.DD_FLSJSH_IndustryTypeDataGrid.SelectedItem("Industry_ID").ToString
                DataType(3) = Me.DD_FLSJSH_IndustryTypeDataGrid.SelectedItem("IndustryType")
                Me.Close()
            End If
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SYS_IsRegister.SoftWare_Name)
        End Try
    End Sub

    Private Sub Button_FLSJSH_DataTypeCancel_Click(sender As Object, e As RoutedEventArgs) Handles Button_FLSJSH_DataTypeCancel.Click
        Try

            ' Closing with False lets the caller ignore DataType, since nothing was written to it
            ' here.
            DialogResult = False
            Me.Close()

        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SYS_IsRegister.SoftWare_Name)
        End Try
    End Sub

    Private Sub Button_IndustryCancel_Click(sender As Object, e As RoutedEventArgs) Handles Button_IndustryCancel.Click
        Try

            DialogResult = False
            Me.Close()

        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SYS_IsRegister.SoftWare_Name)
        End Try
    End Sub
End Class
