' Window that lists the layout controls stored for one report type as checkboxes, ticking those
' marked visible; the type comes from the constructor and is read when the window loads.
Imports MapInfo.CoreInterop

Public Class control_show

    Dim the_type As String
    Dim the_svc As New SVC.Service1
    Dim sp As Boolean = True
    Dim txtMsg As String = ""
    Dim txtAffectRows As Integer = 0
    Public Sub New(ByVal type As String)

        ' 此调用是设计器所必需的。
        InitializeComponent()

        ' 在 InitializeComponent() 调用之后添加任何初始化。
        the_type = type
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles Button2.Click
        Me.Close()
    End Sub

    Private Sub Button1_Click(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs) Handles Button1.Click

    End Sub

    Private Sub control_show_Loaded(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs) Handles Me.Loaded
        Try
            ' Single quotes in the type are doubled so it stays one SQL string literal; global_sql
            ' is appended after that condition.
            Dim ds = the_svc.EXE_SQL_CAL("", "select * from The_Page_Layout_set where ReportTypeName='" & Replace(the_type, "'", "''") & "' " & global_sql, txtMsg, txtAffectRows, sp, False, True, Nothing, Province, DetectionUnit, LicenseNumber, sp1, True)
            ' Success is recognised only by this exact returned message text.
            If txtMsg = "执行成功！" Then
                For i As Integer = 0 To txtAffectRows - 1
                    Me.ListBox1.Items.Add(New System.Windows.Controls.CheckBox With {.Content = ds.Tables(0).Rows(i)("controls_name").ToString})
                    If ds.Tables(0).Rows(i)("isvisible").ToString = "TRUE" Then
                        ' Items(i) is the checkbox just added, since items are appended in row
                        ' order.
                        Me.ListBox1.Items(i).IsChecked = True
                    End If
                Next i
            End If
        Catch ex As Exception
            Me.Cursor = System.Windows.Input.Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        End Try
    End Sub
End Class
