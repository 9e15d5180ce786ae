Imports System.Windows
''' <summary>
''' Window that loads the flow-record rows for one inspection report into a grid and fills in
''' missing timing values in memory for display.
''' </summary>
Public Class Window_FLDQJC_FlowRecord
    Dim VDQJC_PubFlowRecord_Basic As DataSet
    Dim txtMsg As String = ""
    Dim txtAffectRows As Integer = 0
    Dim sp As Boolean = True
    Dim the_svc As New SVC.Service1
    Dim ConntionString_SQL As String = ""
    Private Sub Window_Loaded(sender As System.Object, e As System.Windows.RoutedEventArgs) Handles MyBase.Loaded
        Try
            StyleValue = Me
            Call ZT_Style(StyleValue)
            Border_Main.Opacity = 1
            Border_Main.CornerRadius = New CornerRadius(3)
            Border_Main.Margin = New Thickness(1)
            Border_Main.BorderThickness = New Thickness(1)
            Dim myDropShadowEffect As New System.Windows.Media.Effects.DropShadowEffect
            myDropShadowEffect.BlurRadius = "5"
            myDropShadowEffect.Color = System.Windows.Media.Color.FromArgb(255, 255, 255, 255)
            myDropShadowEffect.Direction = "0"
            myDropShadowEffect.ShadowDepth = "0"
            Border_Main.Effect = myDropShadowEffect
            Call CreateWindowTitleBar1(Me, Grid_main, Nothing, Nothing, "防雷装置定期检测报告流程查看", 0, 2, Nothing, Nothing, 0, 35, "防雷装置定期检测报告流程查看", Nothing, "0")
            ' Mode "A1" takes the shared connection string; any other mode builds one for the
            ' unit-specific database named FLGLDB_ followed by the unit code.
            If AuthorizeMode_Save = "A1" Then
                ConntionString_SQL = SYS_DBConnection.ConntionString_SQL
            Else
                ConntionString_SQL = "Data source=" + ServerName + ";database=FLGLDB_" + DetectionUnit_Code + ";user id=" + User + ";password=" + DBPassword + ";connect timeout=1000"
            End If
            ' Single quotes in the unit code and report number are doubled before being placed in
            ' the SQL text. Only stages with CurrentStatusTag below 16 are returned, and they are
            ' sorted by that tag.
            VDQJC_PubFlowRecord_Basic = the_svc.EXE_SQL_CAL("", "Select * FROM View_FLDQJC_PublicFlowRecord WHERE DetectionUnit_Code ='" + Replace(DetectionUnit_Code, "'", "''") + "' AND ReportNumber = '" + Replace(FlowRecord_SerialNumber, "'", "''") + "' AND CurrentStatusTag < 16 " + global_sql + " ORDER BY CurrentStatusTag", txtMsg, txtAffectRows, sp, False, True, Nothing, Province, DetectionUnit, LicenseNumber, sp1, True)
            ' The grid is bound only when rows exist, so an empty result leaves it unbound.
            If VDQJC_PubFlowRecord_Basic.Tables(0).Rows.Count <> 0 Then
                Grid_main.DataContext = VDQJC_PubFlowRecord_Basic.Tables(0).DefaultView
                View_FLDQJC_PublicFlowRecordDataGrid.ItemsSource = VDQJC_PubFlowRecord_Basic.Tables(0).DefaultView
                View_FLDQJC_PublicFlowRecordDataGrid.SelectedIndex = 0
                Dim J As Integer = 0
                Dim curDrv As System.Data.DataRowView = Nothing
                ' Each grid item is a DataRowView of the table's DefaultView, so these assignments
                ' change the loaded rows in memory. The fields are filled in order because the
                ' progress formula reads both SubMittime and TimeLimit.
                For J = 0 To View_FLDQJC_PublicFlowRecordDataGrid.Items.Count - 1
                    curDrv = CType(View_FLDQJC_PublicFlowRecordDataGrid.Items(J), System.Data.DataRowView)
                    If IsDBNull(curDrv("SubMittime")) Then
                        curDrv("SubMittime") = Now
                    End If
                    ''------------
                    If IsDBNull(curDrv("TimeLimit")) Then
                        curDrv("TimeLimit") = 2
                    End If
                    If IsDBNull(curDrv("RemainingProgress")) Then
                        ' Progress is the fraction of the time limit still left. With TimeLimit 2
                        ' (48 hours) and 12 hours elapsed, the result is (48-12)/48 = 0.75. An
                        ' overdue row gives a negative value.
                        curDrv("RemainingProgress") = (curDrv("TimeLimit") * 24 - DateDiff(DateInterval.Hour, CType(curDrv("SubMittime"), DateTime), Now)) / (curDrv("TimeLimit") * 24)
                    ElseIf curDrv("RemainingProgress") = 1 Then
                        curDrv("RemainingProgress") = (curDrv("TimeLimit") * 24 - DateDiff(DateInterval.Hour, CType(curDrv("SubMittime"), DateTime), Now)) / (curDrv("TimeLimit") * 24)
                    End If
                    ''--------------
                Next
            End If
        Catch ex As Exception
            ' The cursor is reset before the error dialog is shown.
            Me.Cursor = Input.Cursors.Arrow
            MsgBox("错误：" & ex.Message, vbCritical + vbOKOnly, SoftWare_Name)
        End Try
    End Sub
End Class
