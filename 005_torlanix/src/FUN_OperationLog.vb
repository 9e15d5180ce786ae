Imports System.Data.SqlClient

''' <summary>
''' Writes one row of the operation log (Public_OperationLog) that Window_Public_OperationLog shows
''' for an item: what was done to which record, by whom, from when to when.
''' </summary>
Module FUN_OperationLog

    Public Sub OperationLog(ByVal ItemID As String, ByVal ItemName As String, ByVal UnitID As String, ByVal TableName As String, ByVal ReportNumber As String,
                            ByVal BusinessType As String, ByVal BusinessSubType As String, ByVal BusinessSubType1 As String, ByVal OperationType As String,
                            ByVal OperationContent As String, ByVal OperatorName As String, ByVal StartTime As String, ByVal StopTime As String, ByVal DepartmentName As String)
        ' Each call opens its own connection, and Using closes it even when the insert throws.
        ' Errors are not caught here, so they reach the caller.
        Using conn As New SqlConnection(SYS_DBConnection.ConntionString_SQL)
            Using cmd As New SqlCommand("insert into Public_OperationLog(LogID,UnitID,ItemID,ItemName,TableName,BusinessType,BusinessSubType,BusinessSubType1,ReportNumber,OperationType,OperationContent,Operator,DepartmentName,StartTime,StopTime,Computer,DetectionUnit_Code,DetectionUnit) " &
                                        "values(@LogID,@UnitID,@ItemID,@ItemName,@TableName,@BusinessType,@BusinessSubType,@BusinessSubType1,@ReportNumber,@OperationType,@OperationContent,@Operator,@DepartmentName,@StartTime,@StopTime,@Computer,@DetectionUnit_Code,@DetectionUnit)", conn)
                ' values and names are parallel arrays: entry i of one pairs with entry i of the
                ' other. A new column needs an entry in both arrays, at the same index, and a
                ' parameter in the SQL. LogID is a new GUID on every call.
                Dim values() As Object = {Guid.NewGuid.ToString, UnitID, ItemID, ItemName, TableName, BusinessType, BusinessSubType, BusinessSubType1, ReportNumber, OperationType,
                                          OperationContent, OperatorName, DepartmentName, StartTime, StopTime, System.Environment.MachineName, SYS_DBConnection.DetectionUnit_Code, SYS_DBConnection.DetectionUnit}
                Dim names() As String = {"LogID", "UnitID", "ItemID", "ItemName", "TableName", "BusinessType", "BusinessSubType", "BusinessSubType1", "ReportNumber", "OperationType",
                                         "OperationContent", "Operator", "DepartmentName", "StartTime", "StopTime", "Computer", "DetectionUnit_Code", "DetectionUnit"}
                For i As Integer = 0 To names.Length - 1
                    ' A Nothing value would leave the parameter unsupplied and the command would
                    ' fail, so it is sent as DBNull and stored as NULL. Parameters bind by name,
                    ' so their order need not match the column list.
                    cmd.Parameters.AddWithValue("@" & names(i), If(values(i), CObj(DBNull.Value)))
                Next
                conn.Open()
                cmd.ExecuteNonQuery()
            End Using
        End Using
    End Sub

End Module
