' Draws a bar chart from a flat array of alternating time labels and counts. ShowBar packs each
' pair into a two-column DataTable, binds it to Chart1, and maps those columns to the first
' series' X and Y values.
Imports System.Windows.Forms.DataVisualization.Charting

Public Class Form1
    Sub ShowBar(title As String, data() As String, truelength As Integer)

        Me.Text = title
        Dim newRow As DataRow
        Dim dt As DataTable = New DataTable
        dt.Columns.Add("时间")
        dt.Columns.Add("次数")

        ' Reads the array two entries at a time, so truelength 6 makes three rows from indexes
        ' 0–1, 2–3 and 4–5, and entries past truelength are ignored.
        For i As Integer = 0 To truelength - 1 Step 2
            newRow = dt.NewRow()
            newRow("时间") = data(i)
            newRow("次数") = data(i + 1)
            dt.Rows.Add(newRow)
        Next

        Chart1.DataSource = dt

        Chart1.ChartAreas(0).AxisX.Interval = 1
        Chart1.ChartAreas(0).AxisX.IntervalOffset = 1
        Chart1.ChartAreas(0).AxisX.IsStartedFromZero = False
        Chart1.ChartAreas(0).AxisX.MinorGrid.Enabled = False
        Chart1.ChartAreas(0).Area3DStyle.Enable3D = True
        Chart1.ChartAreas(0).Area3DStyle.LightStyle = LightStyle.Simplistic
        Chart1.Legends(0).Title = "闪电次数"
        Chart1.Legends(0).Name = "闪电次数"
        Chart1.Series(0).XValueMember = "时间"
        Chart1.Series(0).YValueMembers = "次数"
        Chart1.DataBind()
    End Sub
End Class
