' Small dialog, vertically centred on the primary screen at load, whose first button swaps it for
' the modal Window_FLYSJC_FlowRecord and whose second simply closes it. Each handler resets the
' cursor and reports any exception in a critical message box.
Imports Microsoft.Win32
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Input
Imports System.Windows.Interop
Imports System
Imports C1.WPF
Imports C1.WPF.FlexGrid
Imports BP_SyncNavigatorSDK
Public Class Window_FLYSJC_Type
    Private Sub Window_Loaded(sender As Object, e As RoutedEventArgs) Handles Me.Loaded
        Try
            ' Only Top is set: a 1080-high screen and a 400-high window give Top = 340.
            Me.Top = (SystemParameters.PrimaryScreenHeight - Me.Height) / 2
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SYS_IsRegister.SoftWare_Name)
        End Try
    End Sub

    Private Sub Button1_Click(sender As Object, e As RoutedEventArgs) Handles Button1.Click
        Try
            Me.Close()
            ' Close runs first, so the flow-record window opens modally after this dialog has
            ' begun closing.
            Dim flowRecordWindow As Window = New Window_FLYSJC_FlowRecord
            flowRecordWindow.ShowDialog()
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SYS_IsRegister.SoftWare_Name)
        End Try
    End Sub

    Private Sub Button2_Click(sender As Object, e As RoutedEventArgs) Handles Button2.Click
        Try
            Me.Close()
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SYS_IsRegister.SoftWare_Name)
        End Try
    End Sub

End Class
