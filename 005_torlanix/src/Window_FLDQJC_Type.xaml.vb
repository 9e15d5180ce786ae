' Acts as a small chooser window: on load it passes itself through StyleValue to ZT_Style for the
' shared look and centers itself vertically, and each button closes it and opens a different
' window modally. Any exception is shown in a message box after the pointer is reset to an arrow.
Imports C1.WPF.Excel
Imports C1.C1Excel
Imports TXTextControl
Imports System.Data.OleDb
Imports C1.WPF
Imports C1.WPF.DataGrid
Public Class Window_FLDQJC_Type

    Private Sub Window_FLDQJC_Type_Loaded(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs) Handles Me.Loaded
        Try
            '设置窗体风格
            StyleValue = Me
            ZT_Style(StyleValue)
            ' Only the vertical position is computed: a 1080-pixel screen and a 400-pixel window
            ' give Top = 340.
            Top = (SystemParameters.PrimaryScreenHeight - Height) / 2
        Catch ex As Exception
            '恢复鼠标指针
            Cursor = Cursors.Arrow
            '异常处理
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        End Try
    End Sub

    '点击事件
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles Button1.Click
        Try
            ' This window closes before the next one opens, and ShowDialog then holds this handler
            ' until that window is closed.
            Me.Close()
            Dim win As New Window_FLDQJC_FlowRecord
            win.ShowDialog()
        Catch ex As Exception
            '恢复鼠标指针
            Cursor = Cursors.Arrow
            '异常处理
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        End Try
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles Button2.Click
        Try
            Me.Close()
            Dim win As New Window_FLDQJC_ReprotMonitoring
            win.ShowDialog()
        Catch ex As Exception
            '恢复鼠标指针
            Cursor = Cursors.Arrow
            '异常处理
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        End Try
    End Sub

End Class
