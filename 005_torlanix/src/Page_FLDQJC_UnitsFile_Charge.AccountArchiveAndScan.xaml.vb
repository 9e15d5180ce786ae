' Code-behind for a page that handles its grid, an account window, the responsible-person and
' archive fields, and document scanning or viewing. Each handler reads and writes the page's text
' boxes, and most wrap their work in Try/Catch, which resets the cursor and shows the error
' message in a critical box titled with SoftWare_Name. The two scan buttons share one flow: a
' Yes/No prompt either opens the file import window or the image viewer for the same unit and the
' same numeric slot.
Imports C1.WPF
Imports C1.WPF.FlexGrid
Imports System.Data.SqlClient
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Input



Partial Public Class Page_FLDQJC_UnitsFile_Charge
    Inherits System.Windows.Controls.Page


    Private Sub C1FlexGrid1_Loaded(sender As Object, e As RoutedEventArgs) Handles C1FlexGrid1.Loaded
        Try


            ' Sizes every column, from index 0 to the last, to its content with 10 extra units of
            ' space, once the grid has loaded.
            C1FlexGrid1.AutoSizeColumns(0, C1FlexGrid1.Columns.Count - 1, 10, True, False)
        Catch ex As Exception
            ' The arrow cursor is restored before the error box, so a busy cursor does not stay
            ' after a failure.
            Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        End Try
    End Sub

    Private Sub Button22_Click(sender As Object, e As RoutedEventArgs) Handles Button22.Click
        Try


            Dim account As New Window_FLDQJC_Account
            ' Show rather than ShowDialog leaves the page usable while the account window is open.
            account.Show()
        Catch ex As Exception
            Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        End Try
    End Sub

    Private Sub Button23_Click(sender As Object, e As RoutedEventArgs) Handles Button23.Click
        ' Fills the field with the current LoginName; nothing is saved here.
        TextBox_ResponsiblePerson.Text = LoginName

    End Sub

    Private Sub Button_archive_Click(sender As Object, e As RoutedEventArgs) Handles Button_archive.Click
        ' Only writes the archived marker into the text box; storing it is left to whatever code
        ' later saves the field.
        TextBox_the_archive.Text = "已归档"
    End Sub

    Private Sub Button8_Click_1(sender As Object, e As RoutedEventArgs) Handles Button8.Click
        Try


            '弹出窗口，询问是否需要扫描文件
            If MessageBox.Show("要启动扫描仪吗？", SoftWare_Name, MessageBoxButton.YesNo, MessageBoxImage.Question) = Windows.MessageBoxResult.Yes Then
                ' Imports a "检测委托书" document (the inspection commission letter) under "定期检测"
                ' (periodic inspection) as slot 1 for the unit; the viewer in the No branch opens
                ' the same slot 1, so the two numbers must stay equal.
                Dim w As New Window_Public_FileStoreImport("", "定期检测", "检测委托书", "", True, 1, TextBox_UnitID.Text)

                w.ShowDialog()
            Else
                Dim w As New Window_Show_Image(TextBox_UnitID.Text, 1)
                w.ShowDialog()
            End If
        Catch ex As Exception
            Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        End Try
    End Sub
    Private Sub Button9_Click(sender As Object, e As RoutedEventArgs) Handles Button9.Click
        Try


            '弹出窗口，询问是否需要扫描文件
            If MessageBox.Show("要启动扫描仪吗？", SoftWare_Name, MessageBoxButton.YesNo, MessageBoxImage.Question) = Windows.MessageBoxResult.Yes Then
                ' Same flow as the commission letter, but for the "意见反馈表" (feedback form) stored
                ' as slot 2, matching the viewer call below.
                Dim w As New Window_Public_FileStoreImport("", "定期检测", "意见反馈表", "", True, 2, TextBox_UnitID.Text)
                w.ShowDialog()
            Else
                Dim w As New Window_Show_Image(TextBox_UnitID.Text, 2)
                w.ShowDialog()
            End If
        Catch ex As Exception
            Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        End Try
    End Sub
End Class
