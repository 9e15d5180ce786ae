' Handles the item-level commands of the design-evaluation page: input validation, cancelling an
' add or edit, deleting an item, opening the related windows, tracking the selection in the item
' grid, and computing the audit fee. The selected row of SJSH_tblItemDataGrid is the hub: the
' selection handler binds it to the WrapPanels, loads its sub-items into two grids and sets the
' record-navigation buttons. The item-opening buttons read TextBox_ItemID, which that binding
' fills. Most handlers share fields such as sjsh_bsic, isaddoredit_1 and the SJSH_* values with
' other members of this class. Option Strict Off matters here, because several methods compare
' text with numbers and rely on implicit conversion.
Option Strict Off
Option Explicit On
Imports Microsoft.VisualBasic
Imports System.Data.OleDb
Imports System.Data.SqlClient
Imports System.ComponentModel
Imports C1.WPF.DataGrid

Partial Public Class Page_FLSJSH_XJ
    Inherits System.Windows.Controls.Page

    ''' <summary>
    ''' Checks the numeric text boxes one at a time and sets the shared Msg field to "2" when a
    ''' check fails. Each check after the first also moves focus to the bad box and stops, so only
    ''' the first later failure is reported. The report status and the four counts must parse as
    ''' Integer, and the three area and fee values as Single. For example, "12.5" in
    ''' TextBox_TimeLimit fails the Integer check even though it is numeric.
    ''' </summary>
    Private Sub Item_Judge()
        Try
            Dim parsedInteger As Integer
            If Integer.TryParse(TextBox_ItemNameReportStatus.Text, parsedInteger) Then
            Else
                MsgBox("请检查报告状态", MsgBoxStyle.Information, "提示")
                Msg = "2"
            End If
            If Integer.TryParse(TextBox_TimeLimit.Text, parsedInteger) Then
            Else
                MsgBox("请重新输入时限", MsgBoxStyle.Information, "提示")
                TextBox_TimeLimit.Focus()
                Msg = "2"
                Exit Sub
            End If
            If Integer.TryParse(TextBox_CurrentStatusTag.Text, parsedInteger) Then
            Else
                MsgBox("请重新输入状态标识", MsgBoxStyle.Information, "提示")
                TextBox_CurrentStatusTag.Focus()
                Msg = "2"
                Exit Sub
            End If
            If Integer.TryParse(TextBox_BuildNum.Text, parsedInteger) Then
            Else
                MsgBox("请重新输入单体栋数", MsgBoxStyle.Information, "提示")
                TextBox_BuildNum.Focus()
                Msg = "2"
                Exit Sub
            End If
            If Integer.TryParse(TextBox_BlueprintNum.Text, parsedInteger) Then
            Else
                MsgBox("请重新输入图纸张数", MsgBoxStyle.Information, "提示")
                TextBox_BlueprintNum.Focus()
                Msg = "2"
                Exit Sub
            End If
            ' Only the success or failure of each parse is used. parsedInteger and parsedNumber
            ' are scratch outputs that are overwritten and never read.
            Dim parsedNumber As Single
            If Single.TryParse(TextBox_AllArea.Text, parsedNumber) Then
            Else
                MsgBox("请重新输入占地面积", MsgBoxStyle.Information, "提示")
                TextBox_AllArea.Focus()
                Msg = "2"
                Exit Sub
            End If
            If Single.TryParse(TextBox_AllBuiltArea.Text, parsedNumber) Then
            Else
                MsgBox("请重新输入建筑面积", MsgBoxStyle.Information, "提示")
                TextBox_AllBuiltArea.Focus()
                Msg = "2"
                Exit Sub
            End If
            If Single.TryParse(TextBox_AuditFee.Text, parsedNumber) Then
            Else
                MsgBox("请重新输入结算费用", MsgBoxStyle.Information, "提示")
                TextBox_AuditFee.Focus()
                Msg = "2"
                Exit Sub
            End If
        Catch ex As Exception
            Me.Cursor = System.Windows.Input.Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        End Try
    End Sub
    ''' <summary>
    ''' Undoes a pending add or edit, then returns the buttons and fields to browse mode.
    ''' </summary>
    Private Sub Button_Cancel_Click(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs) Handles Button_Cancel.Click
        Try
            ' In add mode ("1"), the last row of sjsh_bsic table 0 is deleted, so the pending new
            ' row must be the table's final row when Cancel is pressed.
            If isaddoredit_1 = "1" Then
                sjsh_bsic.Tables(0).Rows(sjsh_bsic.Tables(0).Rows.Count - 1).Delete()
            End If
            If isaddoredit_1 = "2" Then

                ' Clearing DataContext before assigning the selected item again makes the panel's
                ' bindings reload. Assigning the same object directly would not raise a change.
                WrapPanel_tblItem.DataContext = Nothing
                WrapPanel_tblItem.DataContext = SJSH_tblItemDataGrid.SelectedItem

            End If
            If isaddoredit_1 = 1 Then
            End If
            If isaddoredit_1 = 2 Then
            End If
            ' Clearing the mode flag comes before the button and edit-state helpers run, so they
            ' see browse mode.
            isaddoredit_1 = ""
            Button_IsEnable1(True)
            is_edit1(False)
            Label_SJSH.Visibility = Windows.Visibility.Collapsed
            ButtonEdit_Limits()
        Catch ex As Exception
            Me.Cursor = System.Windows.Input.Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        End Try
    End Sub
    ''' <summary>
    ''' Deletes the current item after the user confirms, reloads the item list and writes an
    ''' operation-log entry.
    ''' </summary>
    Private Sub Button_Dele_Click(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs) Handles Button_Dele.Click
        Try
            Dim sql As String
            ' Nothing is deleted when the grid is empty or no item ID is bound.
            If Me.SJSH_tblItemDataGrid.Items.Count = 0 Or TextBox_ItemID.Text = "" Then
                MsgBox("没有删除的记录！", MsgBoxStyle.Information, "提示")
                Exit Sub
            End If
            If MsgBox("该记录被删除后也会保存为永久历史数据但是不参与统计查询，要删除这条记录会导致这个项目的所有子项目及数据信息同时删除，删除后不可恢复，真的要删除这条记录吗？", MsgBoxStyle.YesNo + MsgBoxStyle.Question, "提示") = MsgBoxResult.Yes Then
                ' ID, name and number are copied before the reload. Rebinding the panels to a new
                ' selection afterwards changes these text boxes, and the log call needs the
                ' deleted item's values.
                Dim delItemID As String = TextBox_ItemID.Text.ToString
                Dim delItemName As String = TextBox_ItemName.Text
                Dim delItemNO As String = TextBox_ItemNO.Text
                ' Single quotes in the values are doubled so they stay inside the SQL literals.
                ' The delete is limited to rows that also match the current LicenseNumber, and
                ' global_sql is appended as an extra condition.
                the_svc.EXE_SQL_CAL("", "delete from   SJSH_tblItem where itemid='" & Replace(Me.TextBox_ItemID.Text.ToString, "'", "''") & "' and LicenseNumber='" & Replace(LicenseNumber, "'", "''") & "'" & global_sql, txtMsg, txtAffectRows, sp, False, sp, Nothing, Province, DetectionUnit, LicenseNumber, sp1, True)
                ' Rebuilds the same filtered list: same detection unit and report type, rows whose
                ' Operator contains the login name or is empty or shorter than two characters,
                ' status tag below '13', newest FillInDate first.
                sql = "SELECT  * FROM SJSH_tblItem  WHERE  (DetectionUnit_Code = '" & Replace(DetectionUnit_Code, "'", "''") & "') AND (ProjctNature = '" & Replace(ReportTypeName, "'", "''") & "') AND (Operator LIKE '%" & Replace(LoginName, "'", "''") & "%' or Operator is null or len(Operator )<2)  AND  CurrentStatusTag < '13'  and  (itemno LIKE '%%') " & global_sql & " ORDER BY FillInDate desc"

                sjsh_bsic = the_svc.EXE_SQL_CAL("", sql, txtMsg, txtAffectRows, sp, False, sp, Nothing, Province, DetectionUnit, LicenseNumber, sp1, True)
                ' ItemsSource is set to Nothing first so the grid drops its old view before it
                ' binds to the table of the newly returned DataSet.
                Me.SJSH_tblItemDataGrid.ItemsSource = Nothing
                Me.SJSH_tblItemDataGrid.ItemsSource = sjsh_bsic.Tables(0).DefaultView
                ' Selecting index 0 and rebinding the three panels gives the form a current record
                ' right after the deletion.
                Me.SJSH_tblItemDataGrid.SelectedIndex = 0
                WrapPanel3.DataContext = Me.SJSH_tblItemDataGrid.SelectedItem
                WrapPanel77.DataContext = Me.SJSH_tblItemDataGrid.SelectedItem
                WrapPanel_tblItem.DataContext = Me.SJSH_tblItemDataGrid.SelectedItem
                OperationLog(delItemID, delItemName, delItemID, "SJSH_tblItem", delItemNO, "设计评价", "项目基础信息", ReportTypeName, "删除", "删除", LoginName, StartTime, Format(Now, "yyyy-MM-dd HH:mm:ss"), Department)
            End If
            is_edit1(False)


        Catch ex As Exception
            Me.Cursor = System.Windows.Input.Cursors.Arrow
            MsgBox("删除没有成功！错误原因：" & ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        End Try
    End Sub
    ''' <summary>
    ''' Closes whichever host the page was opened from. The statistics page's is_me flag selects the
    ''' host, and the flag is reset so a later exit goes to the main sub page.
    ''' </summary>
    Private Sub Button_Exit_Click(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs) Handles Button_Exit.Click
        Try
            If Page_FLSJSH_ReportStatistics.is_me = True Then
                Page_FLSJSH_ReportStatistics.Page_Close.Close()
                Page_FLSJSH_ReportStatistics.is_me = False
            Else
                Page_FLSJSH_Main_sub.Page_Close.Close()
            End If
        Catch ex As System.Exception
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, "提示")
        End Try
    End Sub
    ''' <summary>
    ''' Each opener converts TextBox_ItemID to a GUID through the type converter of ConvertGuid.
    ''' Empty or malformed text throws, and the catch block shows the message instead of opening the
    ''' window.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs) Handles Button1.Click
        Try
            SJSH_ItemID = TypeDescriptor.GetConverter(ConvertGuid).ConvertFrom(TextBox_ItemID.Text)
            SJSH_ItemNO = Me.TextBox_ItemNO.Text
            Dim fggfWindow As New Window_FLSJSH_FGGF()
            ' ShowDialog blocks this page until the window closes. The comment handlers below use
            ' Show, so the page stays usable while those windows are open.
            fggfWindow.ShowDialog()
        Catch ex As Exception
            Me.Cursor = System.Windows.Input.Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        End Try
    End Sub
    Private Sub Button_Comments_Click(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs) Handles Button_Comments.Click
        Try
            ' CommentsType tells the shared comments window which mode to open in. It is set
            ' together with the item fields before the window is created.
            CommentsType = "ItemComments"
            SJSH_ItemID = TypeDescriptor.GetConverter(ConvertGuid).ConvertFrom(TextBox_ItemID.Text)
            SJSH_ItemName = Me.TextBox_ItemName.Text
            SJSH_ItemDescribe = Me.TextBox_ItemDescribe.Text
            SJSH_ItemNO = Me.TextBox_ItemNO.Text
            Dim commentsWindow As New Window_FLSJSH_ItemComments()
            ' ownerPage hands this page to the window as a reference.
            commentsWindow.ownerPage = Me
            commentsWindow.Show()
        Catch ex As Exception
            Me.Cursor = System.Windows.Input.Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        End Try
    End Sub
    Private Sub Button_ViewComments_Click(sender As Object, e As System.Windows.RoutedEventArgs) Handles Button_ViewComments.Click
        Try
            CommentsType = "Comments_View"
            ' Viewing comments uses the sub-item ID rather than the item ID, so a sub-item row
            ' must be bound for the conversion to succeed.
            SJSH_SubItemID = TypeDescriptor.GetConverter(ConvertGuid).ConvertFrom(TextBox_SubItemID.Text)
            Dim commentsWindow As New Window_FLSJSH_ItemComments()
            commentsWindow.ownerPage = Me
            commentsWindow.Show()

        Catch ex As System.Exception
            Me.Cursor = System.Windows.Input.Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        End Try
    End Sub
    Private Sub Button_AdditionalMaterial_Click(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs) Handles Button_AdditionalMaterial.Click
        Try
            CommentsType = "AdditionalMaterial"
            SJSH_ItemID = TypeDescriptor.GetConverter(ConvertGuid).ConvertFrom(TextBox_ItemID.Text)
            SJSH_ItemName = Me.TextBox_ItemName.Text
            SJSH_ItemDescribe = Me.TextBox_ItemDescribe.Text
            SJSH_ItemNO = Me.TextBox_ItemNO.Text
            Dim commentsWindow As New Window_FLSJSH_ItemComments()
            commentsWindow.ownerPage = Me
            commentsWindow.Show()
        Catch ex As Exception
            Me.Cursor = System.Windows.Input.Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        End Try
    End Sub
    Private Sub Button_UpData_Click(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs) Handles Button_UpData.Click
        Try
            ' FileType is set before the file-store window is created, and the window gets this
            ' page through FLSJPJ_Page.
            FileType = "设计评价"
            Dim fileStoreWindow As New Window_Public_FileStore()
            fileStoreWindow.FLSJPJ_Page = Me
            fileStoreWindow.ShowDialog()
        Catch ex As Exception
            Me.Cursor = System.Windows.Input.Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        End Try
    End Sub
    Private Sub Button_PrintHZ_Click(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs) Handles Button_PrintHZ.Click
        Try
            ' ItemID_HZ is the shared item ID used by the print, general-comments and Button5
            ' windows. Each of these handlers sets it immediately before creating its window.
            ItemID_HZ = TypeDescriptor.GetConverter(ConvertGuid).ConvertFrom(TextBox_ItemID.Text)
            Dim printWindow As New Window_FLSJSH_PrintHZ()
            printWindow.Show()

        Catch ex As Exception
            Me.Cursor = System.Windows.Input.Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        End Try
    End Sub
    Private Sub Button_GeneralComments_Click(sender As Object, e As System.Windows.RoutedEventArgs) Handles Button_GeneralComments.Click
        Try
            ItemID_HZ = TypeDescriptor.GetConverter(ConvertGuid).ConvertFrom(TextBox_ItemID.Text)
            Dim printWindow As New Window_FLSJSH_PrintYJ()
            printWindow.ShowDialog()
        Catch ex As Exception
            Me.Cursor = System.Windows.Input.Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        End Try
    End Sub
    Private Sub Button5_Click(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs) Handles Button5.Click
        Try
            ItemID_HZ = TypeDescriptor.GetConverter(ConvertGuid).ConvertFrom(TextBox_ItemID.Text)
            Dim sftzWindow As New Window_FLSJSH_SFTZ()
            sftzWindow.ShowDialog()
        Catch ex As Exception
            Me.Cursor = System.Windows.Input.Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        End Try
    End Sub
    ''' <summary>
    ''' A click on the item grid switches to the item tab and reapplies the edit limits, or warns
    ''' when nothing is selected.
    ''' </summary>
    Private Sub SJSH_tblItemDataGrid_MouseLeftButtonUp(ByVal sender As Object, ByVal e As System.Windows.Input.MouseButtonEventArgs) Handles SJSH_tblItemDataGrid.MouseLeftButtonUp
        Try
            If SJSH_tblItemDataGrid.SelectedItems.Count = 0 Then
                MsgBox("没有项目！", MsgBoxStyle.Information, SoftWare_Name)
            Else
                TabItem_tblItem.Focus()
                ButtonEdit_Limits()
            End If
        Catch ex As System.Exception
            Me.Cursor = System.Windows.Input.Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, "提示")
        End Try
    End Sub
    ''' <summary>
    ''' Keeps everything tied to the selected item in step: the panel bindings, the status and
    ''' operator labels, the sub-item grids, the position counter, the sub-item tab's availability
    ''' and the navigation buttons.
    ''' </summary>
    Private Sub SJSH_tblItemDataGrid_SelectionChanged(ByVal sender As Object, ByVal e As System.Windows.Controls.SelectionChangedEventArgs) Handles SJSH_tblItemDataGrid.SelectionChanged
        Try
            If SJSH_tblItemDataGrid.Items.Count > 0 Then
                WrapPanel3.DataContext = Me.SJSH_tblItemDataGrid.SelectedItem
                WrapPanel77.DataContext = Me.SJSH_tblItemDataGrid.SelectedItem
                WrapPanel_tblItem.DataContext = Me.SJSH_tblItemDataGrid.SelectedItem
                ' The labels copy from text boxes that the panel binding just filled, so they must
                ' come after the DataContext assignments.
                Label6.Content = TextBox_CurrentStatus.Text
                Label26.Content = TextBox_Operator.Text
                If SJSH_tblItemDataGrid.SelectedItem IsNot Nothing Then
                    ' Sub-items are queried by the selected row's ItemID within the detection
                    ' unit, ordered by SubItem_IncreaseNo. The same DataView feeds both sub-item
                    ' grids.
                    sql = "SELECT *  FROM SJSH_tblSubItem WHERE (DetectionUnit_Code = '" & Replace(DetectionUnit_Code, "'", "''") & "') AND (ItemID = '" & Replace(SJSH_tblItemDataGrid.SelectedItem("ItemID").ToString, "'", "''") & "') " & global_sql & " ORDER BY SubItem_IncreaseNo"
                    sjsh_subbsic = the_svc.EXE_SQL_CAL("", sql, txtMsg, txtAffectRows, sp, False, sp, Nothing, Province, DetectionUnit, LicenseNumber, sp1, True)
                    SJSH_tblSubItemDataGrid.ItemsSource = sjsh_subbsic.Tables(0).DefaultView
                    Me.DataGrid_tblSubItem.ItemsSource = sjsh_subbsic.Tables(0).DefaultView
                End If
            End If
            If SJSH_tblItemDataGrid.Items.Count = 0 Then
                TextBox_dq.Text = 0
                Me.TextBlock_zong.Text = "0"
            Else

                If Me.SJSH_tblItemDataGrid.SelectedIndex > -1 Then
                    If SJSH_tblItemDataGrid.Items.Count = 0 Or TextBox_ItemID.Text = "" Then
                        ' When no item ID is bound, a new GUID is generated, so ItemID always
                        ' holds a value after a selection.
                        ItemID = Guid.NewGuid()
                    Else
                        ItemID = TypeDescriptor.GetConverter(ConvertGuid).ConvertFrom(TextBox_ItemID.Text)
                    End If
                    Me.SJSH_tblSubItemDataGrid.Items.Refresh()
                    If SJSH_tblItemDataGrid.Items.Count = 0 Or TextBox_SubItemID.Text = "" Then
                        SubItemID = Guid.NewGuid()
                    Else
                        SubItemID = TypeDescriptor.GetConverter(ConvertGuid).ConvertFrom(TextBox_SubItemID.Text)
                    End If
                    SJSH_tblContentDataGrid.Items.Refresh()

                    ' The displayed position is one-based. For example, SelectedIndex 2 in a 7-row
                    ' grid shows 3 of 7.
                    TextBox_dq.Text = SJSH_tblItemDataGrid.SelectedIndex + 1
                    Me.TextBlock_zong.Text = Me.SJSH_tblItemDataGrid.Items.Count.ToString

                    If SJSH_tblItemDataGrid.SelectedValue Is Nothing Then
                    Else
                        SJSH_tblItemDataGrid.ScrollIntoView(Me.SJSH_tblItemDataGrid.SelectedValue)
                    End If
                    TabItem_tblItem.Focus()
                End If
            End If
            ' The sub-item tab cannot be clicked and is drawn in the "false" colour until a
            ' sub-item row is selected.
            If SJSH_tblSubItemDataGrid.SelectedItems.Count = 0 Then
                TabItem_tblSubItem.IsHitTestVisible = False
                TabItem_tblSubItem.Foreground = BackColor_set_F

            Else
                TabItem_tblSubItem.IsHitTestVisible = True
                TabItem_tblSubItem.Foreground = BackColor_set_T

            End If
            ' The position text is compared with numbers by implicit conversion. With 5 rows,
            ' position 1 disables First and Previous, and position 5 equals the count, so Last and
            ' Next are disabled. Any position in between enables all four.
            If TextBox_dq.Text = 1 Then
                Me.Button_Last.IsEnabled = True
                Me.Button_First.IsEnabled = False
                Me.Button_Previous.IsEnabled = False
                Me.Button_Next.IsEnabled = True
            Else
                If TextBox_dq.Text = Me.SJSH_tblItemDataGrid.Items.Count.ToString Then
                    Me.Button_Last.IsEnabled = False
                    Me.Button_First.IsEnabled = True
                    Me.Button_Previous.IsEnabled = True
                    Me.Button_Next.IsEnabled = False
                Else
                    Me.Button_Last.IsEnabled = True
                    Me.Button_First.IsEnabled = True
                    Me.Button_Previous.IsEnabled = True
                    Me.Button_Next.IsEnabled = True
                End If
            End If
            ' A one-row grid meets the first-row case, so it would otherwise keep Last and Next
            ' enabled. This block disables all four buttons.
            If TextBox_dq.Text = 1 And Me.SJSH_tblItemDataGrid.Items.Count = 1 Then
                Me.Button_Last.IsEnabled = False
                Me.Button_First.IsEnabled = False
                Me.Button_Previous.IsEnabled = False
                Me.Button_Next.IsEnabled = False

            End If
            ' Edit limits are reapplied last, after the button states above are set.
            ButtonEdit_Limits()
        Catch ex As Exception
            Me.Cursor = System.Windows.Input.Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, "提示")
        End Try
    End Sub
    ''' <summary>
    ''' Fills TextBox_AuditFee from the built area according to the report type. Other report types
    ''' leave the fee unchanged.
    ''' </summary>
    Private Sub CostAccounting()
        Try
            ' Rate and r are Strings and depend on implicit numeric conversion. Multiplying and
            ' comparing them treats both as numbers.
            Dim Rate As String = 0.15
            If Not IsNumeric(Me.TextBox_AllBuiltArea.Text) Then
                MsgBox("建筑面积不能为非数值型的数据！", MsgBoxStyle.Information, "错误提示")
                Exit Sub
            End If
            Select Case ReportTypeName
                Case "新、改、扩建项目"
                    ' The fee is 15% of the built area, capped at 2000 with a minimum of 300,
                    ' except that a zero result gives 0. For example, 5000 gives 750, 20000 gives
                    ' 3000 and is capped to 2000, 1000 gives 150 and is raised to 300, and 0 gives
                    ' 0.
                    Dim r As String = Me.TextBox_AllBuiltArea.Text * Rate
                    If r >= 2000 Then
                        Me.TextBox_AuditFee.Text = 2000
                    Else
                        If r = 0 Then
                            Me.TextBox_AuditFee.Text = 0
                            Exit Sub
                        End If
                        If r < 300 Then
                            Me.TextBox_AuditFee.Text = 300
                        Else
                            Me.TextBox_AuditFee.Text = r
                        End If
                    End If
                Case "专项防雷工程"
                    ' For the special lightning-protection project type, the fee is a flat 300
                    ' whatever the area.
                    Me.TextBox_AuditFee.Text = 300
                Case Else
            End Select
        Catch ex As Exception
            Me.Cursor = System.Windows.Input.Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        End Try
    End Sub
    ''' <summary>
    ''' Copies the chosen usage type into its text box and focuses it. A blank selection leaves the
    ''' text box unchanged.
    ''' </summary>
    Private Sub ComboBox_UsingProperties_DropDownClosed(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBox_UsingProperties.DropDownClosed
        Try
            If Len(Trim(ComboBox_UsingProperties.Text)) > 0 Then
                TextBox_UsingProperties.Text = ComboBox_UsingProperties.Text
                TextBox_UsingProperties.Focus()
            End If
        Catch ex As System.Exception
            Me.Cursor = System.Windows.Input.Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        End Try
    End Sub
End Class
