' Handles the edit-mode buttons for two test-item grids on the site-type window: the M2 buttons
' act on DataGrid_private and the M22 buttons on DataGrid_public. Edit turns on add, delete, save
' and cancel and turns itself off, while cancel and save bring back the state where only edit is
' on. Delete renumbers the rows after the chosen one and marks that row deleted in the bound data
' without writing to the database. The public save checks every row, fills default values, warns
' about unrecorded required items and writes the data set back through adapter_public. A tab
' mouse-up handler sets the three tab flags so that only tab1_isup stays true.
Imports System.Data.OleDb
Imports System.Data.Sql
Imports System.Data.SqlClient
Imports Microsoft.Win32
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Input

Partial Public Class Page_Site_Type
    Inherits System.Windows.Window

    ''' <summary>
    ''' Only switches the M2 buttons back to the view state; rows already changed or deleted in
    ''' DataGrid_private are left as they are.
    ''' </summary>
    Private Sub Button_TestItemCancel_M2_Click(sender As Object, e As RoutedEventArgs) Handles Button_TestItemCancel_M2.Click
        '   设置走项目单个添加按钮是否可用
        Button_TestItemAdd_M2.IsEnabled = False
        '   设置走项目编辑按钮
        Button_TestItemEdit_M2.IsEnabled = True
        '   设置走项目删除按钮
        Button_TestItem_dele_M2.IsEnabled = False
        '   设置走项目放弃编辑按钮
        Button_TestItemCancel_M2.IsEnabled = False
        '   设置走项目保存按钮
        Button_TestItemSave_M2.IsEnabled = False
    End Sub

    Private Sub TabItem_TestItemEdit_MouseUp_1(sender As Object, e As MouseButtonEventArgs) Handles TabItem_TestItemEdit.MouseUp
        '   设置其他类型显示标记
        tab2_isup = False
        tab3_isup = False

        '   切换到项目分类编辑
        If tab1_isup = False Then
            tab1_isup = True
        End If
    End Sub

    Private Sub Button_TestItem_dele_M2_Click(sender As Object, e As RoutedEventArgs) Handles Button_TestItem_dele_M2.Click
        Try
            Dim myrowview As DataRowView = Nothing
            DataGrid_private.SelectedIndex = DataGrid_private.SelectedIndex
            ' A TemplateTag of "1" marks an item the standard requires, and such rows are never
            ' deleted. With no row selected, SelectedItem is Nothing, and the exception from
            ' reading it is handled by the Catch below.
            If DataGrid_private.SelectedItem("TemplateTag").ToString = "1" Then
                MsgBox("该项目是规范要求必需检测的项目，不能删除！", vbInformation, "提示")

            ElseIf MsgBox("真的要删除当前检测项目吗？", vbYesNo + vbQuestion, SYS_IsRegister.SoftWare_Name) = vbYes Then

                '   获取当前选中项的序号，用于重标序号
                Dim i As Integer
                DataGrid_private.SelectedIndex = DataGrid_private.SelectedIndex
                ' Renumbering assumes each row's SequenceNumber is its index plus one. Example:
                ' rows numbered 1 to 5, the row numbered 3 is selected, so i runs from 3 to 4 and
                ' the rows at those indexes, numbered 4 and 5, become 3 and 4.
                For i = Int32.Parse(DataGrid_private.SelectedItem("SequenceNumber").ToString) To DataGrid_private.Items.Count - 1
                    myrowview = DataGrid_private.Items(i)
                    myrowview.BeginEdit()
                    myrowview("SequenceNumber") = (Int32.Parse(myrowview("SequenceNumber").ToString) - 1).ToString
                    myrowview.EndEdit()
                Next

                ' The selected row is not part of the loop, so it keeps its number.
                ' DataRowView.Delete then marks it deleted in its table, which removes it from the
                ' grid, but nothing reaches the database here.
                myrowview = DataGrid_private.SelectedItem
                myrowview.Delete()

                MsgBox("当前项目删除成功！", vbInformation, "提示")
            End If

        Catch ex As Exception
            ' Restores the normal cursor before showing the error, in case an earlier step changed
            ' it.
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, vbCritical, SYS_IsRegister.SoftWare_Name)
        End Try
    End Sub


    ''' <summary>
    ''' Same steps as the private-grid delete above, applied to DataGrid_public; the rows keep their
    ''' new numbers and deleted state only in memory until a save writes them.
    ''' </summary>
    Private Sub Button_TestItem_dele_M22_Click(sender As Object, e As RoutedEventArgs) Handles Button_TestItem_dele_M22.Click
        Try
            Dim myrowview As DataRowView = Nothing
            DataGrid_public.SelectedIndex = DataGrid_public.SelectedIndex
            If DataGrid_public.SelectedItem("TemplateTag").ToString = "1" Then
                MsgBox("该项目是规范要求必需检测的项目，不能删除！", vbInformation, "提示")
            ElseIf MsgBox("真的要删除当前检测项目吗？", vbYesNo + vbQuestion, SYS_IsRegister.SoftWare_Name) = vbYes Then
                '   获取当前选中项的序号，用于重标序号
                Dim i As Integer
                DataGrid_public.SelectedIndex = DataGrid_public.SelectedIndex
                For i = Int32.Parse(DataGrid_public.SelectedItem("SequenceNumber").ToString) To DataGrid_public.Items.Count - 1
                    myrowview = DataGrid_public.Items(i)
                    myrowview.BeginEdit()
                    myrowview("SequenceNumber") = (Int32.Parse(myrowview("SequenceNumber").ToString) - 1).ToString
                    myrowview.EndEdit()
                Next

                myrowview = DataGrid_public.SelectedItem
                myrowview.Delete()
                MsgBox("当前项目删除成功！", vbInformation, "提示")
            End If

        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, vbCritical, SYS_IsRegister.SoftWare_Name)
        End Try
    End Sub

    Private Sub Button_TestItemSave_M22_Click(sender As Object, e As RoutedEventArgs) Handles Button_TestItemSave_M22.Click
        Try
            Dim mybutton As Button
            Dim nn As String = ""
            Dim rowview As DataRowView
            '   设置走项目删除按钮
            Button_TestItem_dele_M22.IsEnabled = False
            '   设置走项目编辑按钮
            Button_TestItemEdit_M22.IsEnabled = True
            '   设置走项目单个添加按钮是否可用
            Button_TestItemAdd_M22.IsEnabled = False
            '   设置走项目放弃编辑按钮
            Button_TestItemCancel_M22.IsEnabled = False
            '   设置走项目保存按钮
            Button_TestItemSave_M22.IsEnabled = False


            ' Answering No skips the checks and the write, but the reset steps after End If still
            ' run.
            If MsgBox("请确定检测项目、数据输入完整，确认吗？", vbYesNo + vbQuestion, "提 示") = MsgBoxResult.Yes Then
                '   保存项目到基础库
                '   检查项目是否完整，提示未完整项目。
                Dim aa As Integer = 0
                Dim bb As Integer = DataGrid_public.Items.Count - 1
                ' Rows are checked in grid order, and the first empty required field stops the
                ' save with a message naming that row's SequenceNumber. Defaults already filled
                ' into earlier rows stay in memory but are not written.
                For aa = 0 To bb
                    rowview = DataGrid_public.Items.Item(aa)
                    If rowview("ItemCategory2").ToString = "" Then
                        MsgBox("序号为： <" & rowview("SequenceNumber").ToString & "> 的检测项目类别为空，请检查完整性！", vbInformation, "提示")
                        Exit Sub
                    ElseIf rowview("TestItem").ToString = "" Then
                        MsgBox("序号为： <" & rowview("SequenceNumber").ToString & "> 的检测项目为空，请检查完整性！", vbInformation, "提示")
                        Exit Sub
                    ElseIf rowview("TestStandard").ToString = "" Then
                        MsgBox("序号为： <" & rowview("SequenceNumber").ToString & "> 的检测标准为空，请检查完整性！", vbInformation, "提示")
                        Exit Sub
                    ElseIf rowview("MeasureValue").ToString = "" Then
                        MsgBox("序号为： <" & rowview("SequenceNumber").ToString & "> 的实测值为空，请检查完整性！", vbInformation, "提示")
                        Exit Sub
                    ElseIf rowview("TestItemUnit").ToString = "" Then
                        MsgBox("序号为： <" & rowview("SequenceNumber").ToString & "> 的计量单位为空，请检查完整性！", vbInformation, "提示")
                        Exit Sub
                    End If
                    '   检查收费标志、收费项目、收费依据、收费单位，项目编号是否为空
                    '   若为空，则填充默认值。
                    If rowview("ChargeTag").ToString = "" Then
                        rowview("ChargeTag") = "0"
                    End If
                    If rowview("ChargeItem").ToString = "" Then
                        rowview("ChargeItem") = "--"
                    End If
                    If rowview("ChargeStandardID").ToString = "" Then
                        rowview("ChargeStandardID") = "0"
                    End If
                    If rowview("ChargeStandard").ToString = "" Then
                        rowview("ChargeStandard") = "0"
                    End If
                    If rowview("ChargeUnit").ToString = "" Then
                        rowview("ChargeUnit") = "--"
                    End If
                    If rowview("TestItemNumber").ToString = "" Then
                        rowview("TestItemNumber") = "0"
                    End If
                    If rowview("IsCalculatedEnvironment").ToString = "" Then
                        rowview("IsCalculatedEnvironment") = "0"
                    End If
                    If rowview("ItemEnvironment").ToString = "" Then
                        rowview("ItemEnvironment") = "1"
                    End If
                    If rowview("IsCalculatedHeight").ToString = "" Then
                        rowview("IsCalculatedHeight") = "0"
                    End If
                    If rowview("TestItemHeight").ToString = "" Then
                        rowview("TestItemHeight") = "1"
                    End If
                    If rowview("ChargeUnitPrice").ToString = "" Then
                        rowview("ChargeUnitPrice") = "0"
                    End If
                    ' A row whose uploadtag reads "1" is given the number -1, so after a save no
                    ' row keeps the value 1.
                    If rowview("uploadtag").ToString = "1" Then
                        rowview("uploadtag") = -1
                    End If
                    ' A TestStandard of "*", "#" or "--" counts as having no requirement.
                    ' Otherwise a MeasureValue of "--" adds the item name to nn, joined by "、";
                    ' for example, items A then B give "A、B".
                    If rowview("TestStandard").ToString = "*" Or rowview("TestStandard").ToString = "#" Or rowview("TestStandard").ToString = "--" Then
                    ElseIf rowview("MeasureValue").ToString = "" Or rowview("MeasureValue").ToString = "--" Then
                        If nn.Length > 0 Then
                            nn = nn & "、" & rowview("TestItem").ToString
                        Else
                            nn = rowview("TestItem").ToString
                        End If
                    End If
                Next
                ' The warning only informs the user, and the save goes on regardless.
                If nn.Length > 0 Then
                    MsgBox("检测项目 " & nn & " 有要求，但未录入，可能存在风险！", vbInformation, "提示")
                End If
                ' GetUpdateCommand makes the builder generate its update command, and Update then
                ' writes the added, changed and deleted rows of daset_public through
                ' adapter_public's commands.
                builder_public.GetUpdateCommand()
                adapter_public.Update(daset_public)
                MsgBox("检测项目数据保存成功！", vbInformation, "提示")

                mybutton = Me.Resources.Item("good")
                mybutton.IsEnabled = False
                ' After a confirmed save, the controls inside WrapPanel_M are passed to Is_Edit
                ' with False.
                Is_Edit(WrapPanel_M, False)
            End If

            ' This runs after both a Yes and a No answer, so dataedit is 0 afterwards. It does not
            ' run after an early exit from the checks or after an exception.
            mybutton = Me.Resources.Item("good")
            mybutton.IsEnabled = False
            dataedit = 0

            '   设置走项目编辑按钮
            Button_TestItemEdit_M22.IsEnabled = True
            '   设置走项目单个添加按钮是否可用
            Button_TestItemAdd_M22.IsEnabled = False
            '   设置走项目放弃编辑按钮
            Button_TestItemCancel_M22.IsEnabled = False
            '   设置走项目保存按钮
            Button_TestItemSave_M22.IsEnabled = False

        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, vbCritical, SYS_IsRegister.SoftWare_Name)
        End Try
    End Sub

    ''' <summary>
    ''' Enters edit mode for the public grid: add, delete, cancel and save are turned on, and edit
    ''' is turned off so it cannot be pressed twice.
    ''' </summary>
    Private Sub Button_TestItemEdit_M22_Click(sender As Object, e As RoutedEventArgs) Handles Button_TestItemEdit_M22.Click
        '   设置走项目单个添加按钮是否可用
        Button_TestItemAdd_M22.IsEnabled = True
        '   设置走项目删除按钮
        Button_TestItem_dele_M22.IsEnabled = True
        '   设置走项目放弃编辑按钮
        Button_TestItemCancel_M22.IsEnabled = True
        '   设置走项目保存按钮
        Button_TestItemSave_M22.IsEnabled = True
        '   设置走项目编辑按钮
        Button_TestItemEdit_M22.IsEnabled = False
    End Sub

    ''' <summary>
    ''' Like the M2 cancel, this only resets the M22 buttons and leaves any changes to the rows of
    ''' DataGrid_public unsaved in memory.
    ''' </summary>
    Private Sub Button_TestItemCancel_M22_Click(sender As Object, e As RoutedEventArgs) Handles Button_TestItemCancel_M22.Click
        '   设置走项目单个添加按钮是否可用
        Button_TestItemAdd_M22.IsEnabled = False
        '   设置走项目编辑按钮
        Button_TestItemEdit_M22.IsEnabled = True
        '   设置走项目删除按钮
        Button_TestItem_dele_M22.IsEnabled = False
        '   设置走项目放弃编辑按钮
        Button_TestItemCancel_M22.IsEnabled = False
        '   设置走项目保存按钮
        Button_TestItemSave_M22.IsEnabled = False
    End Sub

End Class
