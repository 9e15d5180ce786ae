' Counts the checked status filters, keeps two checkboxes mutually exclusive, copies the chosen
' report type into the detection-unit box, and exports the basic-information grid to an .xls file
' through Excel automation. The export writes a header row from the grid's column headers,
' skipping three of them, and then fills each grid row by a fixed mapping from position to field
' name. Errors are reported in message boxes titled with SoftWare_Name.
Imports System
Imports System.Data
Imports System.Data.Sql
Imports System.Data.SqlClient
Imports System.Linq
Imports System.Windows
Imports System.Windows.Input
Imports System.Windows.Controls
Imports C1.WPF
Imports C1.WPF.DataGrid
Imports C1.C1Excel
Imports IP.Core.IPCommon.CustomException
Imports IP.Core.IPCommon
Imports IP.Core.IPCommon.APPObj
Imports IP.Core.IPCommon.APPEnum

Partial Public Class Page_FLDQJC_ReportStatistics
    Inherits System.Windows.Controls.Page

    ''' <summary>
    ''' Adds one for each of the eleven status checkboxes that is checked. For example, if only SJZL
    ''' and DDSH are ticked, the result is 2.
    ''' </summary>
    Public Function Get_Total_Number() As Integer
        Try
            Dim number = 0
            ' IsChecked is a nullable Boolean, so comparing it to True counts a null or
            ' indeterminate box as unchecked.
            If SJZL.IsChecked = True Then
                number += 1
            End If
            If SPWTG.IsChecked = True Then
                number += 1
            End If
            If DDSH.IsChecked = True Then
                number += 1
            End If
            If PZWTG.IsChecked = True Then
                number += 1
            End If
            If DDPZ.IsChecked = True Then
                number += 1
            End If
            If PZYW.IsChecked = True Then
                number += 1
            End If
            If DDDY.IsChecked = True Then
                number += 1
            End If
            If DYYW.IsChecked = True Then
                number += 1
            End If
            If DDGZ.IsChecked = True Then
                number += 1
            End If
            If DDLQ.IsChecked = True Then
                number += 1
            End If
            If YBJ.IsChecked = True Then
                number += 1
            End If
            Return number
        Catch ex As Exception
            ' The cursor is reset before the message box in case a caller set a busy cursor before
            ' counting.
            Me.Cursor = System.Windows.Input.Cursors.Arrow
            MsgBox("错误：" & ex.Message, vbCritical, SoftWare_Name)
            ' The string "0" is converted implicitly to the Integer 0, so on error callers see the
            ' same value as when nothing is checked.
            Return "0"
        End Try
    End Function

    ''' <summary>
    ''' Checking this box clears CheckBox1. Unchecking does not raise Checked, so the two handlers
    ''' do not call each other in a loop. The Nothing test covers the event firing before the other
    ''' box exists.
    ''' </summary>
    Private Sub CheckBox2_Checked(sender As Object, e As RoutedEventArgs)
        If Not CheckBox1 Is Nothing Then
            CheckBox1.IsChecked = False
        End If
    End Sub
    ''' <summary>
    ''' Mirror of the handler above: checking this box clears CheckBox2, so at most one of the pair
    ''' stays checked.
    ''' </summary>
    Private Sub CheckBox1_Checked(sender As Object, e As RoutedEventArgs)
        If Not CheckBox2 Is Nothing Then
            CheckBox2.IsChecked = False
        End If
    End Sub
    ''' <summary>
    ''' Runs whenever the list closes, even if the selection did not change, and copies the
    ''' displayed text rather than the selected value.
    ''' </summary>
    Private Sub ComboBox_reporttype_DropDownClosed(sender As System.Object, e As System.EventArgs) Handles ComboBox_reporttype.DropDownClosed
        TextBox_DetectionUnit.Text = ComboBox_reporttype.Text
    End Sub
    Sub button_is_selected(ByVal number As Integer)

    End Sub

    ''' <summary>
    ''' Writes the grid's contents to an Excel workbook file chosen by the user.
    ''' </summary>
    Private Sub ContextMenu_Export_Click(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs) Handles ContextMenu_Export.Click
        Try
            Dim oExcel As Object
            Dim i As Integer, g As Integer, ycrow As Integer
            ' With an empty grid no dialog or Excel instance is created, and the message in the
            ' Else branch is shown instead.
            If FLDQJC_BasicInformationDataGrid.Items.Count > 0 Then
                Dim SBCODE As String = ""
                Dim browsefile As System.Windows.Forms.SaveFileDialog = New System.Windows.Forms.SaveFileDialog
                browsefile.Filter = "Excel文件(.xls)|*.xls"
                ' Cancelling the dialog leaves before Excel is started.
                If browsefile.ShowDialog() <> Forms.DialogResult.OK Then
                    Return
                End If
                Dim myfilename As String = browsefile.FileName
                '创建EXCEL 
                oExcel = CreateObject("Excel.Application")
                oExcel = New Microsoft.Office.Interop.Excel.Application
                ' Turns off Excel prompts during automation, and the hidden instance keeps the
                ' work out of the user's view.
                oExcel.DisplayAlerts = False
                oExcel.Workbooks.Add(True)
                oExcel.Visible = False
                '写入标题
                ycrow = 0
                For i = 0 To FLDQJC_BasicInformationDataGrid.Columns.Count - 1
                    If FLDQJC_BasicInformationDataGrid.Columns(i).Header.ToString = "单位ID" Then
                        Continue For
                    End If
                    If FLDQJC_BasicInformationDataGrid.Columns(i).Header.ToString = "当前状态ID" Then
                        Continue For
                    End If
                    If FLDQJC_BasicInformationDataGrid.Columns(i).Header.ToString = "Header" Then
                        Continue For
                    End If
                    ' Excel cells are 1-based, so headers go in row 1, starting at the first
                    ' column.
                    oExcel.Cells(1, ycrow + 1) = FLDQJC_BasicInformationDataGrid.Columns(i).Header.ToString
                    ycrow += 1
                Next
                Dim myrowview As System.Data.DataRowView
                For i = 0 To FLDQJC_BasicInformationDataGrid.Items.Count - 1
                    ' Each grid item must be a DataRowView, so the grid has to be bound to a
                    ' DataView or DataTable.
                    myrowview = FLDQJC_BasicInformationDataGrid.Items(i)
                    ' Runs Columns.Count − 3 times, one pass per header kept above. With 25
                    ' columns, g goes 0 to 21, and each value matches a case below. Values cast as
                    ' text come from the named fields in this fixed order, not from the grid's
                    ' column order. Headers line up with the data only if the visible columns
                    ' appear in this same order.
                    For g = 0 To FLDQJC_BasicInformationDataGrid.Columns.Count - 4
                        Select Case g
                            Case 0
                                ' Data starts at row 2 because row 1 holds the headers.
                                oExcel.Cells(i + 2, g + 1) = myrowview("UnitName").ToString
                            Case 1
                                oExcel.Cells(i + 2, g + 1) = myrowview("BranchName").ToString
                            Case 2
                                oExcel.Cells(i + 2, g + 1) = myrowview("SiteName").ToString
                            Case 3
                                oExcel.Cells(i + 2, g + 1) = myrowview("TestDate").ToString
                            Case 4
                                oExcel.Cells(i + 2, g + 1) = myrowview("DataAddnew_Operator").ToString
                            Case 5
                                oExcel.Cells(i + 2, g + 1) = myrowview("CurrentStatus").ToString
                            Case 6
                                oExcel.Cells(i + 2, g + 1) = myrowview("RemainingProgress").ToString
                            Case 7
                                oExcel.Cells(i + 2, g + 1) = myrowview("TestPopedom").ToString
                            Case 8
                                oExcel.Cells(i + 2, g + 1) = myrowview("TestHead").ToString
                            Case 9
                                oExcel.Cells(i + 2, g + 1) = myrowview("TestPerson").ToString
                            Case 10
                                oExcel.Cells(i + 2, g + 1) = myrowview("Operator").ToString
                            Case 11
                                oExcel.Cells(i + 2, g + 1) = myrowview("ReportTypeName").ToString
                            Case 12
                                oExcel.Cells(i + 2, g + 1) = myrowview("ValidDate").ToString
                            Case 13
                                oExcel.Cells(i + 2, g + 1) = myrowview("TimeLimit").ToString
                            Case 14
                                oExcel.Cells(i + 2, g + 1) = myrowview("SerialNumber").ToString
                            Case 15
                                oExcel.Cells(i + 2, g + 1) = myrowview("Industry_Type").ToString
                            Case 16
                                oExcel.Cells(i + 2, g + 1) = myrowview("DetectionCycle").ToString
                            Case 17
                                oExcel.Cells(i + 2, g + 1) = myrowview("TestResult").ToString
                            Case 18
                                oExcel.Cells(i + 2, g + 1) = myrowview("SiteAddress").ToString
                            Case 19
                                oExcel.Cells(i + 2, g + 1) = myrowview("BrContactPerson").ToString
                            Case 20
                                oExcel.Cells(i + 2, g + 1) = myrowview("BrContactPerson_TEL").ToString
                            Case 21
                                oExcel.Cells(i + 2, g + 1) = myrowview("BrContactPerson_TEL1").ToString
                        End Select
                    Next
                Next

                ' Saves a copy of the first workbook to the chosen path under the .xls name picked
                ' in the dialog.
                oExcel.Workbooks(1).SaveCopyAs(myfilename)
                MsgBox("数据导出成功！", vbInformation, "提示")
            Else
                MsgBox("没有记录不能导出数据！", vbInformation, "提示")
            End If
        Catch ex As Exception
            ' Any failure, such as Excel being unavailable or a missing field name, is shown here
            ' instead of being raised to the caller.
            MsgBox("错误：" & ex.Message, vbCritical, SoftWare_Name)
        End Try

    End Sub

End Class
