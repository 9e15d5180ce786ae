' Handles the item comments window's actions for additional materials and deletions: saving the
' additional-material grid, copying a picked date into a text box, and deleting the selected row
' of the comments or additional-material grid. Saving walks every grid row, stops at the first one
' missing its material name or date, fills other blank columns from values held elsewhere in the
' window, then pushes the changes through the shared adapter and command builder. Each handler
' asks the user to confirm first and reports any exception in a message box.
Imports System
Imports System.Windows
Imports System.Windows.Input

Imports System.Data.SqlClient   '引用 SQLClient 命名空间 

Imports Microsoft.Windows.Controls

Partial Public Class Window_FLSJSH_ItemComments
    Inherits System.Windows.Window


    ''' <summary>
    ''' Nothing is written unless the user confirms and every row passes validation; a failure on
    ''' any row exits before the database update.
    ''' </summary>
    Private Sub Button_AddSave_Click(sender As Object, e As RoutedEventArgs) Handles Button_AddSave.Click
        Dim myRow As DataRowView
        Try
            Dim mydatareader As SqlDataReader = Nothing

            If MsgBox("请确定补充资料、数据输入完整，确认码？", MsgBoxStyle.Question + MsgBoxStyle.YesNo, SoftWare_Name) = MsgBoxResult.Yes Then
                Try
                    Dim i As Integer = 0
                    Dim MaxRowCount As Integer
                    ' Count minus one makes the loop cover indexes 0 through the last row; an
                    ' empty grid gives -1, so the loop body never runs and the update still
                    ' executes.
                    MaxRowCount = SJSH_tblAdditionalMaterialDataGrid.Items.Count - 1
                    For i = 0 To MaxRowCount
                        myRow = SJSH_tblAdditionalMaterialDataGrid.Items(i)
                        ' ToString returns an empty string for DBNull as well as for a blank
                        ' value, so both count as missing. For example, a row with sequence number
                        ' 3 and no date stops the save with a message naming <3>; earlier rows
                        ' keep the defaults already filled in, but nothing is saved.
                        If myRow("MaterialName").ToString = "" Then
                            MsgBox("序号为： <" & myRow("SequenceNumber").ToString & "> 的补充资料内容为空，请检查完整性！", MsgBoxStyle.Information, "提示")
                            Exit Sub
                        End If
                        If myRow("AdditionalDate").ToString = "" Then
                            MsgBox("序号为： <" & myRow("SequenceNumber").ToString & "> 的补充日期为空，请检查完整性！", MsgBoxStyle.Information, "提示")
                            Exit Sub
                        End If

                        ' Blank bookkeeping columns are filled from the window's current item,
                        ' unit and login values, so rows added in the grid carry them; values
                        ' already present are left unchanged.
                        If myRow("ItemID").ToString = "" Then
                            myRow("ItemID") = SJSH_ItemID
                        End If
                        If myRow("ItemName").ToString = "" Then
                            myRow("ItemName") = SJSH_ItemName
                        End If

                        If myRow("DetectionUnit_Code").ToString = "" Then
                            myRow("DetectionUnit_Code") = DetectionUnit_Code
                        End If
                        If myRow("ItemDescribe").ToString = "" Then
                            myRow("ItemDescribe") = SJSH_ItemDescribe
                        End If
                        If myRow("ItemNo").ToString = "" Then
                            myRow("ItemNo") = SJSH_ItemNO
                        End If
                        If myRow("Operator").ToString = "" Then
                            myRow("Operator") = LoginName
                        End If

                        If myRow("DetectionUnit").ToString = "" Then
                            myRow("DetectionUnit") = DetectionUnit
                        End If

                        ' The creation time and machine name are stamped only on the first save
                        ' that finds them empty, so later saves keep the original values.
                        If myRow("GreatTime").ToString = "" Then
                            myRow("GreatTime") = Now()
                        End If
                        If myRow("upload_machine").ToString = "" Then
                            myRow("upload_machine") = Environment.MachineName
                        End If

                    Next
                    ' GetUpdateCommand has the command builder generate its update command before
                    ' adapter.Update sends each pending row change in dada2 to the database.
                    builder.GetUpdateCommand()
                    adapter.Update(dada2)
                    MsgBox("补充资料记录保存成功！", MsgBoxStyle.Information, "提示")
                    Exit Sub
                Catch ex As Exception
                    Me.Cursor = Cursors.Arrow
                    MsgBox("错误：" + ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
                    Exit Sub
                End Try
                '保存新增记录

            Else
                Exit Sub
            End If

            Exit Sub

        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" + ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
            Exit Sub
        End Try

    End Sub

    Private Sub DatePicker_AdditionalDate_CalendarClosed(sender As Object, e As RoutedEventArgs) Handles DatePicker_AdditionalDate.CalendarClosed
        Try
            If Len(Trim(DatePicker_AdditionalDate.Text)) > 0 Then
                ' The picker's text is parsed with CDate and rewritten in the box's date format;
                ' if it cannot be parsed, the catch asks the user to type the date by hand.
                TextBox_AdditionalDate.Text = Format(CDate(DatePicker_AdditionalDate.Text), "yyy-MM-dd")
                TextBox_AdditionalDate.Focus()
            End If
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" + ex.Message + "请手动填写日期，日期格式为：yyyy-MM-dd！", MsgBoxStyle.Critical, SoftWare_Name)
            TextBox_AdditionalDate.Focus()
            Exit Sub
        End Try
    End Sub

    Private Sub Button_Del_Click(sender As Object, e As RoutedEventArgs) Handles Button_Del.Click
        Try
            If MsgBox("真的要删除当前评价意见项目吗？", MsgBoxStyle.Question + MsgBoxStyle.YesNo, SoftWare_Name) = MsgBoxResult.Yes Then
                Dim myRow As DataRowView = Nothing
                ' With no selected row, myRow is Nothing and the Delete call throws, which the
                ' catch reports as an error. Delete acts only on the underlying table; the
                ' database changes when that table is later passed to an adapter's Update.
                myRow = SJSH_tblCommentsDataGrid.SelectedItem
                myRow.Delete()
                MsgBox("当前项目删除成功！", MsgBoxStyle.Information, "提示")
            End If
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" + ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
            Exit Sub
        End Try
    End Sub


    Private Sub Button_AddDel_Click(sender As Object, e As RoutedEventArgs) Handles Button_AddDel.Click
        Try
            If MsgBox("真的要删除当前补充记录项目吗？", MsgBoxStyle.Question + MsgBoxStyle.YesNo, SoftWare_Name) = MsgBoxResult.Yes Then
                Dim myRow As DataRowView = Nothing
                ' Same pattern for the additional-material grid: no selection raises an error that
                ' the catch reports.
                myRow = SJSH_tblAdditionalMaterialDataGrid.SelectedItem
                myRow.Delete()
                MsgBox("当前项目删除成功！", MsgBoxStyle.Information, "提示")
            End If
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" + ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
            Exit Sub
        End Try
    End Sub
End Class
