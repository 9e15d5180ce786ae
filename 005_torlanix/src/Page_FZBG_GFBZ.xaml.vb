Imports System.Windows
Imports System.Windows.Controls
Imports System.Data

' 防雷相关技术规范、标准查阅: the standards of table FL_GFBZ (GF_NO, and Number, one flag per
' standards group) and the grouping dialog Window_FZBG_GFBZGroup.
Public Class Page_FZBG_GFBZ

    Dim sp As Boolean = True
    Dim txtMsg As String = ""
    Dim txtAffectRows As Integer = 0
    Dim the_svc As New SVC.Service1

    ' The query of Window_FZBG_GFBZGroup.Window_Loaded.
    Private Sub GFBZ_Load()
        Dim GFBZ_Basic As DataSet = the_svc.EXE_SQL_CAL("", "select * from  FL_GFBZ where LicenseNumber='" + LicenseNumber + "'" + global_sql, txtMsg, txtAffectRows, sp, False, True, Nothing, Province, SYS_DBConnection.DetectionUnit, LicenseNumber, sp1, True)
        FL_GFBZDataGrid.ItemsSource = GFBZ_Basic.Tables(0).DefaultView
    End Sub

    Private Sub Window_Loaded(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs) Handles Me.Loaded
        Try
            StyleValue = Me
            ZT_Style(StyleValue)
            Me.imagen11.Source = bitmap_test.returnbitmap("ico/退出3.dat")
            GFBZ_Load()
        Catch ex As Exception
            Me.Cursor = Input.Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        End Try
    End Sub

    Private Sub Button_Group_Click(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs) Handles Button_Group.Click
        Try
            Dim GFBZGroup As New Window_FZBG_GFBZGroup
            GFBZGroup.ShowDialog()
            GFBZ_Load()
        Catch ex As Exception
            Me.Cursor = Input.Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        End Try
    End Sub

    Private Sub Button_exit_Click(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs) Handles Button_exit.Click
        Page_FZBG_Main.Page_Close.Close()
    End Sub

End Class
