Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Input
Imports System.Windows.Media
Imports System.Windows.Media.Animation
Imports System.Windows.Media.Imaging
Imports System.Windows.Automation
''' <summary>
''' Window_Feedback.xaml 的交互逻辑
''' </summary>

Partial Public Class Window_Feedback

    Dim DaSet_FB As DataSet = New DataSet
    Dim the_svc As SVC.Service1 = New SVC.Service1
    Dim txtMsg As String
    Dim strSQL As String = ""
    Private Str As String = ""
    Private txtAffectRows As Integer = 0
    Private sp As Boolean = True
    Private Limits_Pz As Boolean
    Dim isaddoredit As String

    Private Shared Function SqlText(ByVal value As String) As String
        If value Is Nothing Then Return value
        Return value.Replace("'", "''")
    End Function

    ''' <summary>
    ''' Runs once when the window loads: it styles the window, fills the grid with every feedback
    ''' row, and checks whether the current user holds the approval permission, which decides if the
    ''' reply and state fields can be used.
    ''' </summary>
    Private Sub Window_Loaded(sender As System.Object, e As System.Windows.RoutedEventArgs) Handles Me.Loaded
        sp1 = False
        StyleValue = Me
        ZT_Style(StyleValue)
        Me.Style = Me.FindResource("NoResize_Window")

        Dim ib As ImageBrush = New ImageBrush()
        ib.ImageSource = New BitmapImage(New Uri("Images/黑色背景.jpg", UriKind.Relative))
        Me.Grid_Name.Background = ib
        Me.Grid_Name.Opacity = 0.85


        ' Every window opens in read-only mode, so only Add and Modify start enabled; Save and
        ' Cancel become usable only after one of them switches the panel into editing.
        Is_Edit(Me.WrapPanel_Conent, False)
        Me.Button_Add.IsEnabled = True
        Me.Button_modify.IsEnabled = True
        Me.Button_Save.IsEnabled = False
        Me.Button_Cancel.IsEnabled = False

        '创建窗体标题栏，直接调用基类的窗体标题栏，需要三个窗体中的控件名称
        CreateWindowTitleBar1(Me, Me.Grid_Main, Me.Grid_Name, _
                             Nothing, Nothing, _
                             0, 2, _
                             Me.Rectangle_Root, Me.bg_Img, 0, _
                             30, Nothing, False, "0")

        ' The 1=1 gives the query a WHERE clause, so global_sql can be appended after it without
        ' adding its own WHERE. Rows are sorted newest first by CreateTime.
        strSQL = "Select * From  SoftWare_ProblemFeedback where 1=1" & global_sql & " Order by CreateTime Desc"
        DaSet_FB = the_svc.EXE_SQL_CAL("", strSQL, txtMsg, txtAffectRows, sp, False, sp, Nothing, Province, DetectionUnit, LicenseNumber, sp1, True)
        ' The grid is bound to the table's DefaultView. Later code adds or deletes rows in
        ' DaSet_FB.Tables(0) and relies on the grid showing those changes.
        Me.DataGrid_FB.ItemsSource = DaSet_FB.Tables(0).DefaultView
        Dim DTcx As DataTable = Nothing
        Dim DTcx_Col As DataTable = Nothing
        Dim DScx As DataSet
        DScx = Nothing
        DTcx = Nothing

        '--------------------检查操作--------------
        DScx = the_svc.EXE_SQL_CAL("", "SELECT DISTINCT actionName, UserName, UserID FROM View_Limits where userID='" & UserID & "' and actionName like '%定期检测\报告管理\批准%' and LicenseNumber='" & LicenseNumber & "'" & global_sql, txtMsg, _
                                   txtAffectRows, sp, False, sp, Nothing, Province, DetectionUnit, LicenseNumber, sp1, True)

        DTcx = DScx.Tables(0)
        If DTcx.Rows.Count > 0 Then
            Limits_Pz = True
        Else
            Limits_Pz = False
        End If
        Me.WrapPanel7.Visibility = Windows.Visibility.Collapsed
        Me.WrapPanel9.Visibility = Windows.Visibility.Collapsed

        ' With the permission, WrapPanel9 is shown and the reply box shrinks to 75 so both fit.
        ' Without it, the reply box keeps the full height of 101 and the state and reply fields
        ' stay disabled.
        If Limits_Pz = True Then
            Me.WrapPanel9.Visibility = Windows.Visibility.Visible
            Me.TextBox_State.IsEnabled = True
            Me.TextBox_reply.IsEnabled = True
            Me.TextBox_reply.Height = 75
        Else
            Me.TextBox_reply.Height = 101
            Me.TextBox_State.IsEnabled = False
            Me.TextBox_reply.IsEnabled = False
            Me.WrapPanel9.Visibility = Windows.Visibility.Collapsed
        End If

    End Sub

    ''' <summary>
    ''' Validates the form, then inserts or updates a row depending on isaddoredit. It reloads the
    ''' whole table so the grid shows what the database now holds.
    ''' </summary>
    Private Sub Button_Save_Click(sender As System.Object, e As System.Windows.RoutedEventArgs) Handles Button_Save.Click

        ' Editing is switched off and the right-hand grid is clickable again before validation
        ' runs, so an early Exit Sub below leaves the form read-only.
        Is_Edit(Me.WrapPanel_Conent, False)
        Me.Grid_Right.IsHitTestVisible = True
        txtMsg = Nothing
        txtAffectRows = 0


        If Me.TextBox_Title.Text = "" Then
            MsgBox("反馈标题不能为空！", MsgBoxStyle.Information, "提示")
            Me.TextBox_Title.Focus()
            Exit Sub
        End If

        If Me.TextBox_Content.Text = "" Then
            MsgBox("反馈内容不能为空！", MsgBoxStyle.Information, "提示")
            Me.TextBox_Content.Focus()
            Exit Sub
        End If
        If Limits_Pz = True Then
            ' This repeats the content check a few lines above, so for approvers only the state
            ' check can fail here.
            If Me.TextBox_Content.Text = "" Then
                MsgBox("反馈意见内容不能为空！", MsgBoxStyle.Information, "提示")
                Me.TextBox_Content.Focus()
                Exit Sub
            End If
            If Me.TextBox_State.Text = "" Then
                MsgBox("反馈意见状态不能为空！", MsgBoxStyle.Information, "提示")
                Me.TextBox_State.Focus()
                Exit Sub
            End If
        End If


        ' In add mode the new ID comes from a fresh Guid, not from the placeholder row created in
        ' Button_Add_Click. That placeholder is discarded when the table is reloaded below.
        If isaddoredit = "1" Then
            ' Each user-typed value goes through SqlText, so a title such as O'Neil is sent as
            ' O''Neil and stays inside its quoted literal. The unit and licence values are
            ' concatenated unchanged.
            strSQL = "insert Into SoftWare_ProblemFeedback(ID,CreateTime,Feedback_Title,Feedback_TitleType,Feedback_Content,Feedback_People,Result_Time,Dispose_People,Result_Content,Feedback_State,DetectionUnit_Code,DetectionUnit,LicenseNumber)" & _
                     " Values ('" & System.Guid.NewGuid().ToString() & "', '" & SqlText(Me.TextBox_CreateTime.Text) & "', '" & SqlText(Me.TextBox_Title.Text) & "', '" & SqlText(Me.TextBox_Type.Text) & "','" & SqlText(Me.TextBox_Content.Text) & "','" & SqlText(Me.TextBox_CreatePeople.Text) & _
                      "','" & SqlText(Me.TextBox_ResultTime.Text) & "','" & SqlText(Me.TextBox_DisposePeople.Text) & "','" & SqlText(Me.TextBox_reply.Text) & "','" & SqlText(Me.TextBox_State.Text) & "','" & DetectionUnit_Code & "','" & DetectionUnit & _
                       "','" & LicenseNumber & "')"
            the_svc.EXE_SQL_CAL("", strSQL, txtMsg, txtAffectRows, sp, False, sp, Nothing, Province, DetectionUnit, LicenseNumber, sp1, True)
        End If
        If isaddoredit = "2" Then
            If Limits_Pz = True Then
                ' Reply fields are added to the UPDATE only for approvers. For other users Str is
                ' empty, so the statement changes only title, type and content.
                Str = ",Dispose_People='" & SqlText(TextBox_DisposePeople.Text) & "',Result_Content='" & SqlText(Me.TextBox_reply.Text) & "',Feedback_State='" & SqlText(TextBox_State.Text) & "',Result_Time='" & SqlText(TextBox_ResultTime.Text) & "' "
            Else
                Str = ""
            End If
            ' The row to update is taken from the grid's current selection and its ID column, so a
            ' row must still be selected at this point. The LicenseNumber condition limits the
            ' update to rows of the current licence.
            strSQL = "Update SoftWare_ProblemFeedback Set  Feedback_Title='" & SqlText(Me.TextBox_Title.Text) & "',Feedback_TitleType='" & SqlText(Me.TextBox_Type.Text) & "',Feedback_Content='" & SqlText(Me.TextBox_Content.Text) & "' " & Str & " Where ID='" & Me.DataGrid_FB.SelectedItem("ID").ToString() & "' and LicenseNumber='" & LicenseNumber & "'" & global_sql
            the_svc.EXE_SQL_CAL("", strSQL, txtMsg, txtAffectRows, sp, False, sp, Nothing, Province, DetectionUnit, LicenseNumber, sp1, True)
            Str = ""
        End If

        ' Reloading replaces DaSet_FB entirely, which also drops any unsaved placeholder row.
        strSQL = "Select * From  SoftWare_ProblemFeedback where 1=1" & global_sql & " Order by CreateTime Desc"
        DaSet_FB = the_svc.EXE_SQL_CAL("", strSQL, txtMsg, txtAffectRows, sp, False, sp, Nothing, Province, DetectionUnit, LicenseNumber, sp1, True)
        Me.DataGrid_FB.ItemsSource = DaSet_FB.Tables(0).DefaultView

        Me.Button_Add.IsEnabled = True
        Me.Button_modify.IsEnabled = True
        Me.Button_Save.IsEnabled = False
        Me.Button_Cancel.IsEnabled = False
        MsgBox("保存成功！", MsgBoxStyle.OkOnly + MsgBoxStyle.Information, "提示！")
    End Sub

    ''' <summary>
    ''' Enters add mode. It stamps the creation time and the logged-in user, then appends a
    ''' placeholder row with default state and reply texts, and selects it in the grid.
    ''' </summary>
    Private Sub Button_Add_Click(sender As System.Object, e As System.Windows.RoutedEventArgs) Handles Button_Add.Click
        Try
            Is_Edit(Me.WrapPanel_Conent, True)
            Me.TextBox_CreateTime.Text = Now()
            Me.TextBox_CreatePeople.Text = LoginName
            Me.Button_Add.IsEnabled = False
            Me.Button_modify.IsEnabled = False
            Me.Button_Save.IsEnabled = True
            Me.Button_Cancel.IsEnabled = True
            ' Turning off hit testing on Grid_Right stops clicks there while editing. Save and
            ' Cancel turn it back on.
            Me.Grid_Right.IsHitTestVisible = False

            ' The integer is stored in a String field, so it becomes "1", which Save and Cancel
            ' compare against.
            isaddoredit = 1
            Dim nRow_ As DataRow = DaSet_FB.Tables(0).NewRow()
            nRow_("ID") = System.Guid.NewGuid().ToString()
            nRow_("Feedback_State") = "等待审核"
            nRow_("Result_Content") = "等待回复"
            DaSet_FB.Tables(0).Rows.Add(nRow_)
            Me.DataGrid_FB.ItemsSource = DaSet_FB.Tables(0).DefaultView
            ' Selecting the last item, which is the appended row, raises SelectionChanged, and
            ' that handler points the edit panel's DataContext at the new row.
            Me.DataGrid_FB.SelectedIndex = Me.DataGrid_FB.Items.Count - 1
            Me.DataGrid_FB.ItemsSource = DaSet_FB.Tables(0).DefaultView
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, vbCritical, SoftWare_Name)
        End Try
    End Sub

    Private Sub Button_Cancel_Click(sender As System.Object, e As System.Windows.RoutedEventArgs) Handles Button_Cancel.Click
        Is_Edit(Me.WrapPanel_Conent, False)
        Me.Grid_Right.IsHitTestVisible = True
        Me.Button_Add.IsEnabled = True
        Me.Button_modify.IsEnabled = True
        Me.Button_Save.IsEnabled = False
        Me.Button_Cancel.IsEnabled = False
        ' In add mode the last table row is the placeholder appended by Button_Add_Click, so
        ' deleting it removes the unsaved entry from the grid.
        If isaddoredit = "1" Then
            DaSet_FB.Tables(0).Rows(DaSet_FB.Tables(0).Rows.Count - 1).Delete()
        End If
        If isaddoredit = "2" Then
            ' In modify mode the panel's DataContext is set again to the grid's selected row.
            Me.DataGrid_FB.DataContext = Nothing
            Me.WrapPanel_Conent.DataContext = Me.DataGrid_FB.SelectedItem
        End If
    End Sub

    Private Sub Button_modify_Click(sender As System.Object, e As System.Windows.RoutedEventArgs) Handles Button_modify.Click
        Is_Edit(Me.WrapPanel_Conent, True)
        Me.Grid_Right.IsHitTestVisible = False
        ' Stored as "2", the modify mode that Save turns into an UPDATE of the selected row.
        isaddoredit = 2
        Me.Button_Add.IsEnabled = False
        Me.Button_modify.IsEnabled = False
        Me.Button_Save.IsEnabled = True
        Me.Button_Cancel.IsEnabled = True

        ' Approvers get the reply and state fields, and the handling time and handler are stamped
        ' with now and the logged-in user. Save writes these four values only when Limits_Pz is
        ' set.
        If Limits_Pz = True Then
            Me.TextBox_reply.IsEnabled = True
            Me.TextBox_State.IsEnabled = True
            Me.TextBox_ResultTime.Text = Now()
            Me.TextBox_DisposePeople.Text = LoginName
        Else
            Me.TextBox_reply.IsEnabled = False
            Me.TextBox_State.IsEnabled = False
            Str = ""
        End If
    End Sub

    ''' <summary>
    ''' Binds the edit panel to the clicked row whenever the grid has rows and a real selection;
    ''' SelectedIndex is -1 when nothing is selected.
    ''' </summary>
    Private Sub DataGrid_FB_SelectionChanged(sender As Object, e As System.Windows.Controls.SelectionChangedEventArgs) Handles DataGrid_FB.SelectionChanged
        Try
            If Me.DataGrid_FB.Items.Count > 0 Then
                If Me.DataGrid_FB.SelectedIndex <> -1 Then
                    Me.WrapPanel_Conent.DataContext = Me.DataGrid_FB.SelectedItem
                    ' After the DataContext change, the state box is compared with the
                    ' approved-state text. A match enables the reply box whatever the user's
                    ' permission.
                    If Me.TextBox_State.Text = "审核通过" Then
                        Me.TextBox_reply.IsEnabled = True
                    End If
                End If
            End If
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, vbCritical, SoftWare_Name)
        End Try
    End Sub

    ''' <summary>
    ''' Copies a non-blank choice into TextBox_Type. The text box, not the combo box, is what Save
    ''' writes to Feedback_TitleType.
    ''' </summary>
    Private Sub ComboBox_Type_DropDownClosed(sender As Object, e As EventArgs) Handles ComboBox_Type.DropDownClosed
        Try
            If Len(Trim(Me.ComboBox_Type.Text)) > 0 Then
                Me.TextBox_Type.Text = Me.ComboBox_Type.Text
                Me.TextBox_Type.Focus()
            End If
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, vbCritical, SoftWare_Name)
        End Try
    End Sub

    ''' <summary>
    ''' Copies a non-blank choice into TextBox_State, whose text Save validates and writes as
    ''' Feedback_State.
    ''' </summary>
    Private Sub ComboBox_State_DropDownClosed(sender As Object, e As EventArgs) Handles ComboBox_State.DropDownClosed
        Try
            If Len(Trim(Me.ComboBox_State.Text)) > 0 Then
                Me.TextBox_State.Text = Me.ComboBox_State.Text
                Me.TextBox_State.Focus()
            End If
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, vbCritical, SoftWare_Name)
        End Try
    End Sub
End Class
