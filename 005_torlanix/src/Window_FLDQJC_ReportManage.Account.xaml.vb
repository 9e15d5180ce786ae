Imports System.Windows.Input

Partial Public Class Window_FLDQJC_ReportManage
    Inherits System.Windows.Window

    ''' <summary>
    ''' The window's own controls and fields, handed to the shared FLDQJC_Account below, which the page
    ''' calls with its own.
    ''' </summary>
    Private Sub FLDQJC_Account(ByVal warning As Boolean)
        ' Hands the window's own controls and service to the shared routine, which writes the
        ' query results and messages back into DaSet, dt, txtMsg and txtAffectRows by reference.
        FLDQJC_Account(warning, Me, Label_Serialnumber, TextBox_TestDate, FLDQJC_TestItemDataGrid, TextBox_UnitID, TextBox_SiteYearID, TextBox_Account, AddressOf TestItemNumber, the_svc, DaSet, dt, txtMsg, txtAffectRows)
    End Sub

    ''' <summary>
    ''' Rebuilds the charge sheet for one report in four steps. It finds existing account rows for
    ''' the serial number, test date and license. It removes them, asking first when warning is set.
    ''' It then prices each charged grid row and inserts it. Last, it sums the inserted charges into
    ''' the text box and into the report's basic information.
    ''' </summary>
    Friend Shared Sub FLDQJC_Account(ByVal warning As Boolean, owner As FrameworkElement, Label_Serialnumber As Label, TextBox_TestDate As TextBox, FLDQJC_TestItemDataGrid As DataGrid, TextBox_UnitID As TextBox, TextBox_SiteYearID As TextBox, TextBox_Account As TextBox, TestItemNumber As Func(Of String, String, Short), the_svc As SVC.Service1, ByRef DaSet As DataSet, ByRef dt As DataTable, ByRef txtMsg As String, ByRef txtAffectRows As Integer)
        Dim ChargeSum As String
        Try
            ' The early exits, the normal end and the outer catch all set the cursor back to
            ' Arrow.
            owner.Cursor = Cursors.Wait
            Dim objReader As SqlClient.SqlDataReader = Nothing
            Dim updatereceipts As Boolean = True
            DaSet = the_svc.EXE_SQL_CAL("", "select * from FLDQJC_Account where SerialNumber='" + Label_Serialnumber.Content + "' and testdate='" + CDate(TextBox_TestDate.Text) + "' and LicenseNumber='" + LicenseNumber + "'" + global_sql, txtMsg, txtAffectRows, updatereceipts, False, updatereceipts, Nothing, Province, DetectionUnit, LicenseNumber, sp1, True)
            ' Success is recognised only by this exact returned text. Any other message aborts
            ' before anything is deleted.
            If txtMsg <> "执行成功！" Then
                MsgBox("在过程FLDQJC_Account中判断核算单是否存在时发生错误：" & txtMsg, MsgBoxStyle.Information, "提示")
                owner.Cursor = Cursors.Arrow
                Exit Sub
            End If
            dt = DaSet.Tables(0)
            If dt.Rows.Count > 0 Then
                ' With warning set, the user chooses: No leaves the existing sheet untouched and
                ' exits. Without warning, the old rows are deleted silently. Neither delete's
                ' result is checked.
                If warning Then
                    If MsgBox("该项目核算单已经存在，修改检测项目或数据将重新生成核算单，已经核算的检测费用可能会发生变化，重新核算吗？", MsgBoxStyle.YesNo + MsgBoxStyle.Question, "提示") = MsgBoxResult.Yes Then
                        the_svc.EXE_SQL_CAL("", "delete  from FLDQJC_Account where SerialNumber='" + Label_Serialnumber.Content + "' and testdate='" + CDate(TextBox_TestDate.Text) + "' and LicenseNumber='" + LicenseNumber + "'" + global_sql, txtMsg, txtAffectRows, updatereceipts, False, updatereceipts, Nothing, Province, DetectionUnit, LicenseNumber, sp1, True)
                    Else
                        owner.Cursor = Cursors.Arrow
                        Exit Sub
                    End If
                Else
                    the_svc.EXE_SQL_CAL("", "delete  from FLDQJC_Account where SerialNumber='" + Label_Serialnumber.Content + "' and testdate='" + CDate(TextBox_TestDate.Text) + "' and LicenseNumber='" + LicenseNumber + "'" + global_sql, txtMsg, txtAffectRows, updatereceipts, False, updatereceipts, Nothing, Province, DetectionUnit, LicenseNumber, sp1, True)
                End If
            End If
            ' Errors in this block are reported, but the total below is still recomputed from
            ' whatever rows were inserted.
            Try
                Dim drv As DataRowView
                Dim k As Integer
                Dim num As Integer
                Dim i As Integer
                Dim yID As String
                Dim yCreatTime As String
                Dim yEntryPersonnel As String
                Dim yUnitID As String
                Dim ySiteID As String
                Dim ySiteYearID As String
                Dim ySerialNumber As String
                Dim ySequenceNumber As String
                Dim yChargeItem As String
                Dim yTestItemType As String
                Dim yTestItemType1 As String
                Dim yTestItemType2 As String
                Dim yTestItem As String
                Dim yTestItemNO As String
                Dim yTestDate As String
                Dim yTestItemHeight As String
                Dim yItemEnvironment As String
                Dim yChargeStandard As String
                Dim yChargeStandardID As String
                Dim yChargeUnit As String
                Dim yTestItemNumber As String
                Dim yChargeSum As String
                Dim yheight As String
                yID = Nothing
                yCreatTime = Nothing
                yEntryPersonnel = Nothing
                yUnitID = Nothing
                ySiteID = Nothing
                ySiteYearID = Nothing
                ySerialNumber = Nothing
                ySequenceNumber = Nothing
                yChargeItem = Nothing
                yTestItemType = Nothing
                yTestItemType1 = Nothing
                yTestItemType2 = Nothing
                yTestItem = Nothing
                yTestItemNO = Nothing
                yTestDate = Nothing
                yTestItemHeight = Nothing
                yItemEnvironment = Nothing
                yChargeStandard = Nothing
                yChargeStandardID = Nothing
                yChargeUnit = Nothing
                yTestItemNumber = Nothing
                yheight = Nothing
                yChargeSum = Nothing
                i = 0
                num = 0
                ' k is the last index, so an empty grid skips the loop and gives a total of 0.
                k = FLDQJC_TestItemDataGrid.Items.Count - 1
                For i = 0 To k
                    drv = FLDQJC_TestItemDataGrid.Items(i)
                    ' Only rows whose ChargeTag text is exactly "1" are priced and can become
                    ' account lines.
                    If drv("ChargeTag").ToString() = "1" Then
                        Try
                            ' Each account line gets fresh GUIDs for its ID, SiteID and
                            ' SiteYearID.
                            yID = System.Guid.NewGuid().ToString()
                            yCreatTime = Format(Now, "yyyy-MM-dd HH:mm:ss")
                            yEntryPersonnel = LoginName
                            yUnitID = TextBox_UnitID.Text.ToString()
                            ySiteID = System.Guid.NewGuid().ToString()
                            ySiteYearID = System.Guid.NewGuid().ToString()
                            ySerialNumber = TextBox_SiteYearID.Text.ToString()
                            ySequenceNumber = drv("SerialNumber").ToString()
                            ' num counts lines already inserted, so ChargeItem numbers run 1, 2, 3
                            ' across inserted lines only. A charged row with zero quantity does
                            ' not use up a number.
                            yChargeItem = CStr(num + 1)
                            yTestItemType = drv("ChargeItem").ToString()
                            yTestItemType1 = "检测类别"
                            yTestItemType2 = drv("ItemCategory2").ToString()
                            yTestItem = drv("TestItem").ToString()
                            yTestItemNO = drv("SequenceNumber").ToString()
                            yTestDate = CDate(TextBox_TestDate.Text)
                            ' Empty, "<15" and "1" are all stored as "<15", which the height
                            ' pricing below treats as the base band.
                            If drv("TestItemHeight").ToString() = "" Or drv("TestItemHeight").ToString() = "<15" Or drv("TestItemHeight").ToString() = "1" Then
                                yTestItemHeight = "<15"
                            Else
                                yTestItemHeight = drv("TestItemHeight").ToString()
                            End If
                            ' An empty environment is stored as "0" on the account line.
                            If drv("ItemEnvironment").ToString() = "" Then
                                yItemEnvironment = "0"
                            Else
                                yItemEnvironment = drv("ItemEnvironment").ToString()
                            End If
                            yChargeStandard = drv("ChargeStandard").ToString()
                            yChargeStandardID = drv("ChargeStandardID").ToString()
                            yChargeUnit = drv("ChargeUnit").ToString()
                            ' The passed-in delegate turns the measured value and its unit into
                            ' the charged quantity.
                            yTestItemNumber = TestItemNumber(drv("MeasureValue").ToString(), drv("testitemunit").ToString())
                            ' With height pricing on, the base band keeps the standard price. From
                            ' 15 up to 30 the price adds 1 per unit above 15. Above 30 it adds 15
                            ' plus 4 per unit above 30. For example, with standard 100, height 20
                            ' gives 105 and height 40 gives 100 + 15 + 40 = 155.
                            If CDbl(drv("IsCalculatedHeight").ToString()) = 1 Then
                                If yTestItemHeight = "<15" Or yTestItemHeight = "1" Then
                                    yheight = yChargeStandard
                                ElseIf (CDbl(yTestItemHeight) > 15 And CDbl(yTestItemHeight) <= 30) Then
                                    yheight = CStr(CDbl(yChargeStandard) + (CDbl(yTestItemHeight) - 15))
                                Else
                                    yheight = CStr(CDbl(yChargeStandard) + 15 + (CDbl(yTestItemHeight) - 30) * 4)
                                End If
                            Else
                                yheight = yChargeStandard
                            End If
                            ' The environment factor multiplies the height-adjusted price. It is
                            ' read from the grid row, not from yItemEnvironment. For example, 105
                            ' with factor 2 gives 210.
                            If CDbl(drv("IsCalculatedEnvironment").ToString()) = 1 Then
                                yheight = CStr(CDbl(yheight) * CDbl(drv("ItemEnvironment").ToString()))
                            End If
                            ' Writes the computed price back into the bound grid row, so the grid
                            ' shows it at once.
                            drv("ChargeUnitPrice") = yheight

                            ' The service result replaces DaSet here; DaSet is queried again after
                            ' the loop before it is read.
                            DaSet = the_svc.EXE_SQL_CAL("", "update  FLDQJC_TestItem  set ChargeUnitPrice='" + yheight + "' where SerialNumber='" + Label_Serialnumber.Content + "' and testdate='" + CDate(TextBox_TestDate.Text) + "' and LicenseNumber='" + LicenseNumber + "'" + global_sql, txtMsg, txtAffectRows, updatereceipts, False, updatereceipts, Nothing, Province, DetectionUnit, LicenseNumber, sp1, True)
                            ' Both operands go through CInt, so fractional values are rounded
                            ' before multiplying. For example, quantity 3 at price 105 gives a sum
                            ' of "315".
                            yChargeSum = CStr(CInt(yTestItemNumber) * CInt(yheight))
                        Catch ex As Exception
                            MsgBox("向检测项目信息表写入收费信息时出现错误，错误代码：" + ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
                        End Try
                        ' Only a positive quantity produces an account line. num is raised before
                        ' the insert, matching the num + 1 already used for ChargeItem.
                        If CDbl(yTestItemNumber) > 0 Then
                            num += 1
                            the_svc.EXE_SQL_CAL("", "insert into FLDQJC_Account ( ID, CreatTime, EntryPersonnel,UnitID, BranchID, SiteID, SiteYearID, SerialNumber, SequenceNumber, ChargeItem, TestItemType, TestItemType1, TestItem, TestItemNO, TestDate, TestItemHeight, ItemEnvironment, ChargeStandard, ChargeStandardID, ChargeUnit, TestItemNumber, ChargeUnitPrice, ChargeSum,LicenseNumber) VALUES ('" & yID & "','" & yCreatTime & "','" & yEntryPersonnel & "','" & yUnitID & "','" & ySiteID & "','" & ySiteYearID & "','" & ySerialNumber & "','" & ySequenceNumber & "','" & yChargeItem & "','" & yTestItemType & "','" & yTestItemType1 & "','" & yTestItemType2 & "','" & yTestItem & "','" & yTestItemNO & "','" & yTestDate & "','" & yTestItemHeight & "','" & yItemEnvironment & "','" & yChargeStandard & "','" & yChargeStandardID & "','" & yChargeUnit & "','" & yTestItemNumber & "','" & yheight & "','" & yChargeSum & "','" & LicenseNumber & "')", txtMsg, txtAffectRows, updatereceipts, False, updatereceipts, Nothing, Province, DetectionUnit, LicenseNumber, sp1, True)
                        End If

                    End If
                Next
                ' The completion message appears only when warning is set, so silent rebuilds stay
                ' quiet.
                If warning Then
                    MsgBox("检测费用核算完成并生成核算单！", MsgBoxStyle.Information, "提示")
                End If
            Catch ex As Exception
                ' A failure outside the per-row catch ends the loop early. Lines inserted before
                ' it remain and are counted in the total below.
                MsgBox("Commit Exception Type: {0}" & ex.GetType().ToString())
                MsgBox("  Message: {0}" & ex.Message)
                Try
                Catch ex2 As Exception
                    MsgBox("Commit Exception Type: {0}" & ex2.GetType().ToString())
                    MsgBox("  Message: {0}" & ex2.Message)
                End Try
            End Try
            ' Re-reads the sheet as now stored, so the total reflects only rows the service
            ' actually inserted.
            DaSet = the_svc.EXE_SQL_CAL("", "select *  from FLDQJC_Account where SerialNumber='" + Label_Serialnumber.Content + "' and testdate='" + CDate(TextBox_TestDate.Text) + "' and LicenseNumber='" + LicenseNumber + "'" + global_sql, txtMsg, txtAffectRows, updatereceipts, False, updatereceipts, Nothing, Province, DetectionUnit, LicenseNumber, sp1, True)
            dt = DaSet.Tables(0)
            ' The row count reported for this select decides the total. With no rows, the box
            ' shows 0 instead of computing a sum.
            If txtAffectRows > 0 Then
                ' Int drops any fraction of the summed chargesum. For example, lines of 315 and
                ' 210 give 525.
                TextBox_Account.Text = Int(dt.Compute("sum(chargesum)", True))
                DaSet = Nothing
            Else
                TextBox_Account.Text = 0
            End If
            ' An empty box means no total. The text is cleared and ChargeSum is marked "NULL".
            If TextBox_Account.Text = "" Or TextBox_Account.Text Is Nothing Then
                ChargeSum = "NULL"
                TextBox_Account.Text = Nothing
            Else
                ChargeSum = TextBox_Account.Text
            End If
            Dim sql As Object
            sql = "update FLDQJC_BasicInformation Set TestCost_Account=" + TextBox_Account.Text + " Where SerialNumber ='" + Label_Serialnumber.Content + " and LicenseNumber='" + LicenseNumber + "'" + global_sql
            ' Stores the total, unquoted, as the report's TestCost_Account. The filter uses serial
            ' number and license only, not the test date.
            the_svc.EXE_SQL_CAL("", "update FLDQJC_BasicInformation Set TestCost_Account=" & TextBox_Account.Text & " Where SerialNumber ='" & Label_Serialnumber.Content & "' and LicenseNumber='" & LicenseNumber & "'" & global_sql, txtMsg, txtAffectRows, updatereceipts, False, updatereceipts, Nothing, Province, DetectionUnit, LicenseNumber, sp1, True)

            owner.Cursor = Cursors.Arrow
        Catch ex As Exception
            owner.Cursor = Cursors.Arrow
            MsgBox("错误FLDQJC_Account：" & ex.Message, MsgBoxStyle.Critical, "提示")
        End Try

    End Sub

End Class
