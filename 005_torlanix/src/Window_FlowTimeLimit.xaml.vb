Imports System.Data
Imports System.Data.OleDb
Imports System.Windows.Input

''' <summary>
''' 业务流程时限配置: the time limit and delay limit of each flow step in DD_FlowStatus for the
''' business type the opening page puts in Flow_BusinessType. The report pages read these two
''' columns back when they submit a flow step.
''' </summary>
Partial Public Class Window_FlowTimeLimit

    ''' <summary>
    ''' FlowStatus_Basic holds the rows that Window_Loaded fills. The grid edits them in place and
    ''' Button_Save_Click writes them back, so both handlers must share this DataSet and adapter.
    ''' </summary>
    Dim FlowStatus_Basic As DataSet
    Dim sp As Boolean = True
    Dim the_svc As New SVC.Service1
    Dim adapter_FlowStatus_Basic As New OleDbDataAdapter
    Dim builder_FlowStatus_Basic As OleDbCommandBuilder
    Dim Read_The_Net_Type As String

    Private Sub Window_Loaded(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles MyBase.Loaded
        Try
            StyleValue = Me
            ZT_Style(StyleValue)
            Window_FLDQJC_ReportManage.CommunicationLine(Read_The_Net_Type)
            CreateWindowTitleBar1(Me, Me.grid_main, Nothing, Nothing, "", 0, 2, Nothing, Nothing, 0, 35, "业务流程时限配置", Nothing, "0")
            FlowStatus_Basic = New DataSet
            ' Read_The_Net_Type is filled by CommunicationLine on the line above, and the
            ' connection string depends on it, so the two calls must stay in this order.
            Dim MyConnection As New OleDbConnection(the_svc.GetConnectionStrings(1, True, Read_The_Net_Type, Province, DetectionUnit, LicenseNumber, sp1, True))
            MyConnection.Open()
            ' OleDb binds the two ? placeholders by position, in the order the parameters are
            ' added below; the "@" names are ignored. The global_sql text is appended as an extra
            ' filter before the sort.
            adapter_FlowStatus_Basic.SelectCommand = New OleDbCommand("SELECT   *  FROM      DD_FlowStatus WHERE   BusinessType= ? and LicenseNumber=?" & global_sql & " order by SortID", MyConnection)
            ' A Flow_BusinessType of Nothing is sent as an empty string, so the query only matches
            ' rows whose BusinessType is empty.
            adapter_FlowStatus_Basic.SelectCommand.Parameters.AddWithValue("@BusinessType", If(Flow_BusinessType, ""))
            adapter_FlowStatus_Basic.SelectCommand.Parameters.AddWithValue("@LicenseNumber", LicenseNumber & "")
            ' The builder derives its UPDATE command from SelectCommand. That needs the selected
            ' table to have a primary key or unique column.
            builder_FlowStatus_Basic = New OleDbCommandBuilder(adapter_FlowStatus_Basic)
            adapter_FlowStatus_Basic.Fill(FlowStatus_Basic)
            ' DataContext and ItemsSource share one DefaultView, so grid edits land directly in
            ' FlowStatus_Basic.Tables(0).
            Me.grid_main.DataContext = FlowStatus_Basic.Tables(0).DefaultView
            DD_FlowStatusDataGrid.ItemsSource = FlowStatus_Basic.Tables(0).DefaultView
        Catch ex As Exception
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, "提示")
        End Try
    End Sub

    Private Sub Button_Close_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles Button_Close.Click
        Me.Close()
    End Sub

    Private Sub Button_Save_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles Button_Save.Click
        Try
            ' Building the update command here makes a missing key fail in this Try, before Update
            ' runs.
            builder_FlowStatus_Basic.GetUpdateCommand()
            ' Update sends only rows whose RowState changed. If Window_Loaded stopped before the
            ' builder was made, the call above throws and the Catch shows the error.
            adapter_FlowStatus_Basic.Update(FlowStatus_Basic)
            MsgBox("数据保存成功！", MsgBoxStyle.Information, "提示")
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        End Try
    End Sub

End Class
