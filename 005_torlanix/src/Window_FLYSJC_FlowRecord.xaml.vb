Imports System
Imports System.Data
Imports System.Data.SqlClient
Imports System.Windows.Media.Animation
Imports System.Windows.Media
Imports System.Windows
Imports System.Windows.Input

''' <summary>
''' Window that lists the workflow steps for one report number, with each step's remaining time as a
''' fraction of its time limit.
''' </summary>
Public Class Window_FLYSJC_FlowRecord
    ''' <summary>
    ''' Holds the query result; its first table's DefaultView is both the DataContext and the grid's
    ''' ItemsSource, so row edits show in both.
    ''' </summary>
    Dim VYSJC_PubFlowRecord_Basic As DataSet
    Dim txtMsg As String = ""
    Dim txtAffectRows As Integer = 0
    Dim sp As Boolean = True
    Dim the_svc As New torlanix.SVC.Service1

    Private Sub Window_Loaded(sender As Object, e As System.Windows.RoutedEventArgs) Handles Me.Loaded
        Try

            Me.Border_Main.Opacity = 1
            Border_Main.CornerRadius = New CornerRadius(3)
            Border_Main.Margin = New Thickness(1)
            Border_Main.BorderThickness = New Thickness(1)
            Border_Main.Effect = New Media.Effects.DropShadowEffect() With {.BlurRadius = "5", .Color = Color.FromArgb(255, 255, 255, 255), .Direction = "0", .ShadowDepth = "0"}

            ' Keeps rows for this unit and report with a status tag below 16, ordered by that tag;
            ' quotes in the values are doubled before concatenation.
            VYSJC_PubFlowRecord_Basic = the_svc.EXE_SQL_CAL("", "Select * FROM View_FLDQJC_PublicFlowRecord WHERE DetectionUnit_Code ='" & Replace(DetectionUnit_Code, "'", "''") & "' AND ReportNumber = '" & Replace(FlowRecord_SerialNumber, "'", "''") & "' AND CurrentStatusTag < 16 " & global_sql & " ORDER BY CurrentStatusTag", txtMsg, txtAffectRows, sp, False, True, Nothing, Province, DetectionUnit, LicenseNumber, sp1, True)
            ' The row count is used as a Boolean, so zero rows skip binding and the progress loop.
            If VYSJC_PubFlowRecord_Basic.Tables(0).Rows.Count Then
                Me.Grid_Main.DataContext = VYSJC_PubFlowRecord_Basic.Tables(0).DefaultView
                View_FLYSJC_PublicFlowRecordDataGrid.ItemsSource = VYSJC_PubFlowRecord_Basic.Tables(0).DefaultView

                Dim i As Integer = 0
                ' Each grid item is a DataRowView over the bound table, so writing to it updates
                ' the underlying row.
                Dim j As Integer = Me.View_FLYSJC_PublicFlowRecordDataGrid.Items.Count - 1
                Dim dr As DataRowView = Nothing
                For i = 0 To j
                    dr = Me.View_FLYSJC_PublicFlowRecordDataGrid.Items(i)
                    ' TimeLimit is treated as days: with TimeLimit 2 (48 hours) and 12 hours since
                    ' SubMittime, the result is (48 - 12) / 48 = 0.75; past the deadline the value
                    ' goes negative.
                    dr("RemainingProgress") = (dr("TimeLimit") * 24 - DateDiff(DateInterval.Hour, dr("SubMittime"), Now)) / (dr("TimeLimit") * 24)
                Next
            End If


        Catch ex As Exception
            ' Failures such as a null field in the progress formula end here, with the cursor
            ' reset before the message.
            Me.Cursor = Cursors.Arrow

            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, SoftWare_Name)

        End Try
    End Sub
End Class
