Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Input

Public Class Window_DD_Pro
    ''' <summary>
    ''' Shared by all three loaders. Each query replaces it, so it holds only the last list loaded,
    ''' while each combo box keeps its own DefaultView.
    ''' </summary>
    Dim dada_t As New DataSet
    Dim the_svc As New SVC.Service1
    ''' <summary>
    ''' txtMsg and txtAffectRows are passed with every service query, but this window never reads
    ''' them afterwards.
    ''' </summary>
    Dim txtMsg As String = ""
    Dim txtAffectRows As Integer = 0
    '初始化
    Private Sub Window_Loaded(sender As Object, e As RoutedEventArgs) Handles MyBase.Loaded
        Try
            '界面风格改变
            StyleValue = Me : Call ZT_Style(StyleValue)
            '载入数据
            dada_t = the_svc.SQL_UserRegister("", "SELECT * FROM DD_Province ", txtMsg, txtAffectRows, True, False, True, Nothing)
            ' Binding the rows' DefaultView makes each item a DataRowView, so later handlers can
            ' read columns such as SelectedItem("ProID").
            ComboBox_Pro.ItemsSource = dada_t.Tables(0).DefaultView

            Me.Height = 55
            ' The province named in Province is preselected by matching the combo box text.
            ComboBox_Pro.Text = Province

            Dim o_bs As DataRowView
            Dim o_value As String
            ' Selects the city item whose CityName equals the current city text. If no item
            ' matches, SelectedIndex is left unchanged.
            For i = 0 To ComboBox_City.Items.Count - 1
                o_bs = ComboBox_City.Items.GetItemAt(i)
                o_value = o_bs("CityName").ToString
                If o_value = ComboBox_City.Text Then
                    ComboBox_City.SelectedIndex = i
                End If
            Next
        Catch ex As Exception
            ' Every handler reports failures the same way: it resets the cursor, shows the message
            ' under SoftWare_Name and leaves the window open.
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
            Exit Sub
        End Try
    End Sub

    Private Sub ComboBox_District_DropDownOpened(sender As Object, e As EventArgs) Handles ComboBox_District.DropDownOpened
        Try
            ' With no city chosen, the district list is filled from a DD_City query on CityID
            ' '9999' rather than from DD_District.
            If ComboBox_City.Text = "" Then
                dada_t = the_svc.SQL_UserRegister("", "SELECT * FROM DD_City Where CityID='9999' ", txtMsg, txtAffectRows, True, False, True, Nothing)
            Else
                ' Single quotes in the CityID are doubled before it goes inside the quoted
                ' literal, so O'x becomes O''x.
                dada_t = the_svc.SQL_UserRegister("", "SELECT * FROM DD_District Where CityID='" & ComboBox_City.SelectedItem("CityID").ToString().Replace("'", "''") & "' ", txtMsg, txtAffectRows, True, False, True, Nothing)
            End If
            ComboBox_District.ItemsSource = dada_t.Tables(0).DefaultView
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
            Exit Sub
        End Try
    End Sub

    Private Sub ComboBox_City_DropDownOpened(sender As Object, e As EventArgs) Handles ComboBox_City.DropDownOpened
        Try
            ' The city list is requeried each time the drop-down opens, so it follows the province
            ' selected at that moment.
            dada_t = the_svc.SQL_UserRegister("", "SELECT * FROM DD_City Where ProID='" & ComboBox_Pro.SelectedItem("ProID").ToString().Replace("'", "''") & "' ", txtMsg, txtAffectRows, True, False, True, Nothing)
            ComboBox_City.ItemsSource = dada_t.Tables(0).DefaultView
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
            Exit Sub
        End Try
    End Sub

    '改变地区
    Private Sub ComboBox_Pro_SelectionChanged(sender As Object, e As SelectionChangedEventArgs) Handles ComboBox_Pro.SelectionChanged
        ' Clearing the dependent boxes makes the OK check stop the dialog until a city and a
        ' district are chosen again.
        ComboBox_City.Text = ""
        ComboBox_District.Text = ""
    End Sub

    Private Sub ComboBox_City_SelectionChanged(sender As Object, e As SelectionChangedEventArgs) Handles ComboBox_City.SelectionChanged
        ComboBox_District.Text = ""
    End Sub
    '确定
    Private Sub Button_OK_Click(sender As Object, e As RoutedEventArgs) Handles Button_OK.Click
        Try
            If ComboBox_City.Text = "" Then
                MsgBox("没有选择 市 ！", MsgBoxStyle.Information, "提示")
                ComboBox_City.Focus() : Exit Sub
            End If
            If ComboBox_District.Text = "" Then
                MsgBox("没有选择 县、区 ！", MsgBoxStyle.Information, "提示")
                ComboBox_District.Focus() : Exit Sub
            End If

            ' ShowDialog returns True to the caller, which can still read the chosen values from
            ' the combo boxes.
            Me.DialogResult = True
            Me.Close()
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
            Exit Sub
        End Try
    End Sub
    '取消
    Private Sub Button_Cancel_Click(sender As Object, e As RoutedEventArgs) Handles Button_Cancel.Click
        ' The caller's ShowDialog gets False.
        Me.DialogResult = False
        Me.Close()
    End Sub
End Class
