' Lets the user pick one row from one of three lookup tables (industry type, branch type or site
' type) and returns the chosen fields through arrays in MainModule. The constructor that takes a
' string decides which tab stays visible and sets the title and width. The Loaded handler then
' queries all three tables through the service, whichever tab is shown, and binds each non-empty
' result to its grid. Each OK handler asks for confirmation, sets DialogResult to True, copies
' columns of the selected row into its MainModule array and closes. The arrays are written only on
' that confirmed path.
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Input
Imports System.Windows.Media

Public Class Page_FLDQJC_IndustryType
    ''' <summary>
    ''' Each DataSet's first table is bound through its DefaultView, so the grid's SelectedItem is a
    ''' DataRowView that the OK handlers index by column name.
    ''' </summary>
    Dim DD_Branch_Basic As System.Data.DataSet
    Dim IndustryType_Basic As System.Data.DataSet
    Dim SiteType_Basic As System.Data.DataSet
    ''' <summary>
    ''' Service proxy used for all three lookup queries.
    ''' </summary>
    Dim the_svc As New SVC.Service1
    Dim isaddoredit As String
    ''' <summary>
    ''' Passed in two argument positions of every EXE_SQL_CAL call.
    ''' </summary>
    Dim sp As Boolean = True
    ''' <summary>
    ''' txtMsg and txtAffectRows are handed to every EXE_SQL_CAL call and are shared by all three
    ''' queries.
    ''' </summary>
    Dim txtMsg As String = ""
    Dim txtAffectRows As Integer = 0

    Private Sub Window_Loaded(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles Me.Loaded
        Try
            MainModule.ZT_Style(Me)
            Border_Main.Opacity = 1
            Border_Main.CornerRadius = New CornerRadius(3)
            Border_Main.Margin = New Thickness(1)
            Border_Main.BorderThickness = New Thickness(1)

            Border_Main.Effect = New System.Windows.Media.Effects.DropShadowEffect() With {.BlurRadius = "5", .Color = Color.FromArgb(255, 255, 255, 255), .Direction = "0", .ShadowDepth = "0"}

            ' "where 1=1" adds no condition, so every row of the table is loaded.
            IndustryType_Basic = the_svc.EXE_SQL_CAL("", "Select * From DD_FLDQJC_IndustryType where 1=1", txtMsg, txtAffectRows, sp, False, sp, Nothing, MainModule.Province, SYS_DBConnection.DetectionUnit, MainModule.LicenseNumber, MainModule.sp1, True)
            ' An empty table leaves its grid unbound; an OK click on that tab then has no
            ' selection, the column lookup fails and the handler's Catch shows the error.
            If IndustryType_Basic.Tables(0).Rows.Count <> 0 Then
                Grid_DD_IndustryType.DataContext = IndustryType_Basic.Tables(0).DefaultView
                DD_FLDQJC_IndustryTypeDataGrid.ItemsSource = IndustryType_Basic.Tables(0).DefaultView
            End If

            DD_Branch_Basic = the_svc.EXE_SQL_CAL("", "Select * From DD_FLDQJC_BranchType where 1=1", txtMsg, txtAffectRows, sp, False, sp, Nothing, MainModule.Province, SYS_DBConnection.DetectionUnit, MainModule.LicenseNumber, MainModule.sp1, True)
            If DD_Branch_Basic.Tables(0).Rows.Count <> 0 Then
                Grid1.DataContext = DD_Branch_Basic.Tables(0).DefaultView
                DD_FLDQJC_BranchTypeDataGrid.ItemsSource = DD_Branch_Basic.Tables(0).DefaultView
            End If

            SiteType_Basic = the_svc.EXE_SQL_CAL("", "Select * From DD_FLDQJC_SiteType where 1=1", txtMsg, txtAffectRows, sp, False, sp, Nothing, MainModule.Province, SYS_DBConnection.DetectionUnit, MainModule.LicenseNumber, MainModule.sp1, True)
            If SiteType_Basic.Tables(0).Rows.Count <> 0 Then
                Grid2.DataContext = SiteType_Basic.Tables(0).DefaultView
                DD_FLDQJC_SiteTypeDataGrid.ItemsSource = SiteType_Basic.Tables(0).DefaultView
            End If
        Catch ex As Exception
            MsgBox("数据加载错误，请检查网络连接！", MsgBoxStyle.Critical, SYS_IsRegister.SoftWare_Name)
        End Try
    End Sub

    Private Sub Button_SitTypeCancel_Click(sender As Object, e As System.Windows.RoutedEventArgs) Handles Button_SitTypeCancel.Click
        ' On a modal window, setting DialogResult to False makes ShowDialog return False.
        Me.DialogResult = False
        Me.Close()
    End Sub
    Private Sub Button_SitTypeOK_Click(sender As Object, e As System.Windows.RoutedEventArgs) Handles Button_SitTypeOK.Click
        Try
            Dim msgText As String
            ' The confirmation text embeds the selected site type so the user sees the value
            ' before it is returned.
            msgText = "请认真分析该场所的性质，选择正确的场所类别，场所类别决定了防雷类别和检测周期，您选择的场所类别是：<" & DD_FLDQJC_SiteTypeDataGrid.SelectedItem("SiteType") & ">,"
            If MsgBox(msgText & "确认吗？", MsgBoxStyle.Question + MsgBoxStyle.YesNo, "确认") = MsgBoxResult.Yes Then
                ' DialogResult is set before the array is filled, but both happen in this one
                ' handler, so the whole array is written before ShowDialog can return.
                Me.DialogResult = True
                ' The site-type result holds four values: index 0 ID, 1 name, 2 lpclass, 3
                ' detectioncycle.
                MainModule.FLDQJC_Return_SitType(0) = DD_FLDQJC_SiteTypeDataGrid.SelectedItem("SiteTypeID")
                MainModule.FLDQJC_Return_SitType(1) = DD_FLDQJC_SiteTypeDataGrid.SelectedItem("SiteType")
                MainModule.FLDQJC_Return_SitType(2) = DD_FLDQJC_SiteTypeDataGrid.SelectedItem("lpclass")
                MainModule.FLDQJC_Return_SitType(3) = DD_FLDQJC_SiteTypeDataGrid.SelectedItem("detectioncycle")
                Me.Close()
            End If
        Catch ex As Exception
            ' Puts the cursor back to the arrow before the error message.
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" + ex.Message, MsgBoxStyle.Critical, SYS_IsRegister.SoftWare_Name)
        End Try
    End Sub
    Private Sub Button_BranchTypeOK_Click(sender As Object, e As System.Windows.RoutedEventArgs) Handles Button_BranchTypeOK.Click
        Try
            Dim msgText As String
            ' Same confirm-then-return pattern as the site-type OK handler, with two values
            ' instead of four.
            msgText = "请根据该机构的性质选择正确的机构类别，机构类别在今后的统计、查询、分类汇总时至关重要。您选择的机构类别是：<" & DD_FLDQJC_BranchTypeDataGrid.SelectedItem("BranchType") & ">,"
            If MsgBox(msgText & "确认吗？", MsgBoxStyle.Question + MsgBoxStyle.YesNo, "确认") = MsgBoxResult.Yes Then
                Me.DialogResult = True
                ' Index 0 gets the branch ID and index 1 its name.
                MainModule.FLDQJC_Return_BranchType(0) = DD_FLDQJC_BranchTypeDataGrid.SelectedItem("BranchTypeID")
                MainModule.FLDQJC_Return_BranchType(1) = DD_FLDQJC_BranchTypeDataGrid.SelectedItem("BranchType")
                Me.Close()
            End If
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" + ex.Message, MsgBoxStyle.Critical, SYS_IsRegister.SoftWare_Name)
        End Try
    End Sub
    Private Sub Button_BranchTypeCancel_Click(sender As Object, e As System.Windows.RoutedEventArgs) Handles Button_BranchTypeCancel.Click
        Me.DialogResult = False
        Me.Close()
    End Sub
    Private Sub Button_IndustryTypeOK_Click(sender As Object, e As System.Windows.RoutedEventArgs) Handles Button_IndustryTypeOK.Click
        Try
            Dim msgText As String
            ' Same pattern for industry type; the ID comes from column IndustryID, not
            ' IndustryTypeID.
            msgText = "请根据该单位的性质选择正确的行业类别，行业类别在今后的统计、查询、分类汇总时至关重要。您选择的行业所属类别是：<" & DD_FLDQJC_IndustryTypeDataGrid.SelectedItem("IndustryType") & ">,"
            If MsgBox(msgText & "确认吗？", MsgBoxStyle.Question + MsgBoxStyle.YesNo, "确认") = MsgBoxResult.Yes Then
                Me.DialogResult = True
                MainModule.FLDQJC_Return_IndustryType(0) = DD_FLDQJC_IndustryTypeDataGrid.SelectedItem("IndustryID")
                MainModule.FLDQJC_Return_IndustryType(1) = DD_FLDQJC_IndustryTypeDataGrid.SelectedItem("IndustryType")
                Me.Close()
            End If
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" + ex.Message, MsgBoxStyle.Critical, SYS_IsRegister.SoftWare_Name)
        End Try
    End Sub
    Private Sub Button_IndustryTypeCancel_Click(sender As Object, e As System.Windows.RoutedEventArgs) Handles Button_IndustryTypeCancel.Click
        Me.DialogResult = False
        Me.Close()
    End Sub
    Public Sub New()
        InitializeComponent()
    End Sub
    ''' <summary>
    ''' Type must be "IndustryType", "BranchType" or "SiteType"; any other value falls through the
    ''' Select Case and leaves every tab visible with the default title and width.
    ''' </summary>
    Public Sub New(ByVal Type As String)
        Try
            InitializeComponent()
            Select Case Type
                Case "IndustryType"
                    Me.Title = "请选择所属行业类别"
                    Me.Width = 400
                    ' Focusing the tab item selects it, so the chosen tab is the one shown even
                    ' though the others are collapsed.
                    TabItem_IndustryType.Focus()
                    TabItem_BranchType.Visibility = Windows.Visibility.Collapsed
                    TabItem_SiteType.Visibility = Windows.Visibility.Collapsed
                Case "BranchType"
                    Me.Title = "请选择机构的类别"
                    Me.Width = 400
                    TabItem_BranchType.Focus()
                    TabItem_IndustryType.Visibility = Windows.Visibility.Collapsed
                    TabItem_SiteType.Visibility = Windows.Visibility.Collapsed
                Case "SiteType"
                    Me.Title = "请根据场所的性质选择场所的类别和防雷类别"
                    ' The site-type tab gets a wider window than the other two (650 against 400).
                    Me.Width = 650
                    TabItem_SiteType.Focus()
                    TabItem_BranchType.Visibility = Windows.Visibility.Collapsed
                    TabItem_IndustryType.Visibility = Windows.Visibility.Collapsed
                    TabItem_SiteType.Visibility = System.Windows.Visibility.Visible
            End Select
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" + ex.Message, MsgBoxStyle.Critical, SYS_IsRegister.SoftWare_Name)
        End Try
    End Sub
    ''' <summary>
    ''' Closes without setting DialogResult, so a modal caller's ShowDialog returns False and no
    ''' array is written.
    ''' </summary>
    Private Sub Button5_Click(sender As Object, e As System.Windows.RoutedEventArgs) Handles Button5.Click
        Me.Close()
    End Sub
End Class
