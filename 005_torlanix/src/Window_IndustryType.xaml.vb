Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Input

Partial Public Class Window_IndustryType
    ''' <summary>
    ''' Rows of the group table as loaded in Window_Loaded; the group search handler filters
    ''' Tables(0) of this DataSet, so it must be filled before the user types.
    ''' </summary>
    Dim IndustryTypeGroup_Basic As DataSet
    Dim IndustryType_Basic As DataSet
    Dim isaddoredit As String
    ''' <summary>
    ''' sp, txtMsg and txtAffectRows are passed to both EXE_SQL_CAL calls in Window_Loaded and are
    ''' not read anywhere else in this class.
    ''' </summary>
    Private sp As Boolean = True
    Private txtMsg As String = ""
    Private txtAffectRows As Integer = 0
    Dim the_svc As New SVC.Service1
    ''' <summary>
    ''' Shared by both search handlers; each one points it at its own source table first, so it
    ''' holds whichever table was filtered last.
    ''' </summary>
    Dim dt As DataTable = Nothing

    ''' <summary>
    ''' Both tables are fetched for the current LicenseNumber with global_sql appended, then
    ''' Industry_Type(1) picks the tab and entries 2 and 3 are cleared, so the caller reads only
    ''' what one OK button writes back.
    ''' </summary>
    Private Sub Window_Loaded(sender As Object, e As RoutedEventArgs) Handles MyBase.Loaded
        Try

            '加载行业类别分组数据源
            IndustryTypeGroup_Basic = the_svc.EXE_SQL_CAL("", "Select * From DD_FLDQJC_IndustryTypeGroup where LicenseNumber='" & LicenseNumber & "'" & global_sql, txtMsg, txtAffectRows, sp, False, True, Nothing, Province, SYS_DBConnection.DetectionUnit, LicenseNumber, sp1, True)
            ' With zero rows nothing is bound and the grid stays empty, but the DataSet is still
            ' kept, so the search box filters an empty table without error.
            If IndustryTypeGroup_Basic.Tables(0).Rows.Count = 0 Then
            Else
                Grid_IndustryTypeGroup.DataContext = IndustryTypeGroup_Basic.Tables(0).DefaultView
                DD_FLDQJC_IndustryTypeGroupDataGrid.ItemsSource = IndustryTypeGroup_Basic.Tables(0).DefaultView
            End If
            '加载行业类别数据源
            IndustryType_Basic = the_svc.EXE_SQL_CAL("", "Select * From DD_FLDQJC_IndustryType where LicenseNumber='" & LicenseNumber & "'" & global_sql, txtMsg, txtAffectRows, sp, False, True, Nothing, Province, SYS_DBConnection.DetectionUnit, LicenseNumber, sp1, True)
            If IndustryType_Basic.Tables(0).Rows.Count = 0 Then
            Else
                Grid_IndustryType.DataContext = IndustryType_Basic.Tables(0).DefaultView
                DD_FLDQJC_IndustryTypeDataGrid.ItemsSource = IndustryType_Basic.Tables(0).DefaultView
            End If

            '转到所需添加内容项
            If Industry_Type(1) = 1 Then
                TabItem1.IsEnabled = True
                TabItem2.IsEnabled = False
                TabItem1.Focus()
            End If
            If Industry_Type(1) = 2 Then
                TabItem1.IsEnabled = False
                TabItem2.IsEnabled = True
                TabItem2.Focus()
            End If
            '清空行业类别标记
            Industry_Type(2) = Nothing
            Industry_Type(3) = Nothing
        Catch ex As Exception
            Me.Cursor = System.Windows.Input.Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        End Try


    End Sub
    Private Sub DD_FLDQJC_IndustryTypeGroupDataGrid_MouseUp(sender As Object, e As MouseButtonEventArgs) Handles DD_FLDQJC_IndustryTypeGroupDataGrid.MouseUp
        Try

            ' SelectedItem is a DataRowView from the bound view; a click with no row selected
            ' makes this lookup fail, and the catch shows the message. The group table's column is
            ' Industry_Type, with an underscore.
            TextBox_IndustryTye_Group.Text = DD_FLDQJC_IndustryTypeGroupDataGrid.SelectedItem("Industry_Type").ToString


        Catch ex As Exception
            Me.Cursor = System.Windows.Input.Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        End Try
    End Sub
    Private Sub TextBox_IndustryType_Group_Find_TextChanged(sender As Object, e As TextChangedEventArgs) Handles TextBox_IndustryType_Group_Find.TextChanged
        Try
            ' Matches are copied into a clone, so the loaded table never shrinks. An empty search
            ' text gives the pattern '%%', which matches every non-null value and restores the
            ' full list.
            dt = IndustryTypeGroup_Basic.Tables(0)


            If dt IsNot Nothing Then
                Dim dat As New DataSet
                Dim dt1 As New DataTable("t2")

                ' Clone copies only the schema, which ImportRow needs in order to add the matched
                ' rows; the table made on the line above is simply replaced.
                dt1 = dt.Clone()

                Dim dv() As DataRow
                ' With escaping, typing 5% builds Industry_Type like '%5[%]%', so the percent sign
                ' is matched literally instead of acting as a wildcard.
                dv = dt.Select("Industry_Type like '%" & EscapeLikeValue(TextBox_IndustryType_Group_Find.Text) & "%'")
                Dim i As Integer
                For i = 0 To dv.GetUpperBound(0)
                    dt1.ImportRow(dv(i))
                Next
                DD_FLDQJC_IndustryTypeGroupDataGrid.ItemsSource = dt1.DefaultView

            End If
        Catch ex As Exception
            Me.Cursor = System.Windows.Input.Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        End Try
    End Sub
    Private Sub Button_IndustryType_Group_OK_Click(sender As Object, e As RoutedEventArgs) Handles Button_IndustryType_Group_OK.Click
        Try
            ' In VB an empty string compares equal to Nothing, so an empty box is rejected here as
            ' well.
            If TextBox_IndustryTye_Group.Text = Nothing Then
                MsgBox("请选择行业类别分组名称！", MsgBoxStyle.Information, "提示")
                Exit Sub
            End If
            '写入行业类别分组标记
            Industry_Type(2) = TextBox_IndustryTye_Group.Text
            ' True tells the code that showed this window that Industry_Type(2) now holds the
            ' chosen group name.
            Me.DialogResult = True
            Me.Close()
        Catch ex As Exception
            Me.Cursor = System.Windows.Input.Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        End Try
    End Sub

    Private Sub Button_IndustryType_Group_Close_Click(sender As Object, e As RoutedEventArgs) Handles Button_IndustryType_Group_Close.Click
        Try
            ' False with both entries still Nothing from Window_Loaded tells the caller that
            ' nothing was chosen.
            Me.DialogResult = False
            Me.Close()
        Catch ex As Exception
            Me.Cursor = System.Windows.Input.Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        End Try
    End Sub

    Private Sub DD_FLDQJC_IndustryTypeDataGrid_MouseUp(sender As Object, e As MouseButtonEventArgs) Handles DD_FLDQJC_IndustryTypeDataGrid.MouseUp
        Try

            ' The type table's column is IndustryType, with no underscore, unlike the group table;
            ' it must match the filter expression in TextBox_IndustryType_Find_TextChanged.
            TextBox_IndustryType.Text = DD_FLDQJC_IndustryTypeDataGrid.SelectedItem("IndustryType").ToString


        Catch ex As Exception
            Me.Cursor = System.Windows.Input.Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        End Try
    End Sub

    Private Sub TextBox_IndustryType_Find_TextChanged(sender As Object, e As TextChangedEventArgs) Handles TextBox_IndustryType_Find.TextChanged
        Try
            dt = IndustryType_Basic.Tables(0)

            If dt IsNot Nothing Then
                Dim dat As New DataSet
                Dim dt1 As New DataTable("t2")

                dt1 = dt.Clone()

                Dim dv() As DataRow
                ' Uses the same clone-and-import filtering as the group search, on the
                ' IndustryType column of the type table.
                dv = dt.Select("IndustryType like '%" & EscapeLikeValue(TextBox_IndustryType_Find.Text) & "%'")
                Dim i As Integer
                For i = 0 To dv.GetUpperBound(0)
                    dt1.ImportRow(dv(i))
                Next
                DD_FLDQJC_IndustryTypeDataGrid.ItemsSource = dt1.DefaultView

            End If
        Catch ex As Exception
            Me.Cursor = System.Windows.Input.Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        End Try
    End Sub

    Private Sub Button_IndustryType_OK_Click(sender As Object, e As RoutedEventArgs) Handles Button_IndustryType_OK.Click
        Try
            If TextBox_IndustryType.Text = Nothing Then
                MsgBox("请选择行业类别名称！", MsgBoxStyle.Information, "提示")
                Exit Sub
            End If
            '写入行业类别标记
            Industry_Type(3) = TextBox_IndustryType.Text
            Me.DialogResult = True
            Me.Close()
        Catch ex As Exception
            Me.Cursor = System.Windows.Input.Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        End Try
    End Sub

    Private Sub ButtonIndustryType_Close_Click(sender As Object, e As RoutedEventArgs) Handles ButtonIndustryType_Close.Click
        Try
            Me.DialogResult = False
            Me.Close()
        Catch ex As Exception
            Me.Cursor = System.Windows.Input.Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        End Try
    End Sub

    ''' <summary>
    ''' Makes user text literal inside a DataTable.Select LIKE pattern: the wildcards * and %, and
    ''' the brackets themselves, are wrapped in brackets. A quote is doubled so it stays inside the
    ''' quoted string; for example a'b* becomes a''b[*] and ] becomes []].
    ''' </summary>
    Private Function EscapeLikeValue(value As String) As String
        Dim sb As New System.Text.StringBuilder()
        For Each c As Char In value
            Select Case c
                Case "["c, "]"c, "*"c, "%"c
                    sb.Append("[").Append(c).Append("]")
                Case "'"c
                    sb.Append("''")
                Case Else
                    sb.Append(c)
            End Select
        Next
        Return sb.ToString()
    End Function

End Class
