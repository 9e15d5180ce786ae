Imports MapInfo

''' <summary>
''' Wraps a MapInfo map control and handles its mouse events: wheel zoom, converting the cursor to
''' map coordinates, picking a single feature on click, and drawing a circle on double-click.
''' </summary>
Public Class Class_ShowMaps
    Public WithEvents AxMap1 As MapInfo.Forms.MapControl = New MapInfo.Forms.MapControl
    Public DisplayWindow_CYVEVAN_Main As Window_CYVEVAN_Main
    Public DisplayWindow_TestState_maps As Page_FLDQJC_TestState_maps
    Dim m_x, m_y As Double
    ''' <summary>
    ''' Shared flag: 1 after a double-click has drawn, which freezes m_x and m_y; the next
    ''' double-click resets it to 0.
    ''' </summary>
    Public Shared lock As Integer = 0
    ''' <summary>
    ''' A positive wheel delta multiplies the zoom distance by 1.5, a negative one by 0.6; one step
    ''' each way does not restore the view, e.g. 100 miles becomes 150, then 90.
    ''' </summary>
    Private Sub Map1_MouseMove1(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles AxMap1.MouseWheel
        If e.Delta > 0 Then
            AxMap1.Map.Zoom = New Geometry.Distance(AxMap1.Map.Zoom.Value * 1.5, Geometry.DistanceUnit.Mile)
        End If
        If e.Delta < 0 Then
            AxMap1.Map.Zoom = New Geometry.Distance(AxMap1.Map.Zoom.Value * 0.6, Geometry.DistanceUnit.Mile)
        End If
    End Sub

    ''' <summary>
    ''' Acts only while the test-state page is active: it reads the default selection for that
    ''' page's layer table and shows the Name only when exactly one feature is selected.
    ''' </summary>
    Private Sub Map1_MouseDB(sender As Object, e As EventArgs) Handles AxMap1.Click
        If Page_FLDQJC_TestState_maps.IS_ME Then
            Dim keyName As String = ""
            Dim resultSetFeatureCollection As MapInfo.Data.IResultSetFeatureCollection
            resultSetFeatureCollection = Engine.Session.Current.Selections.DefaultSelection.Item(DisplayWindow_TestState_maps.lyr.Table)
            If Not resultSetFeatureCollection Is Nothing AndAlso resultSetFeatureCollection.Count = 1 Then
                Dim p As Data.Feature
                For Each p In resultSetFeatureCollection
                    MsgBox("当前单位：" & p("Name").ToString, MsgBoxStyle.Information, "提示")
                Next
            End If
        End If
    End Sub

    ''' <summary>
    ''' Every double-click clears the shapes; when unlocked it draws a type 1 and/or type 2 circle
    ''' at the last mouse point, based on the two checkboxes, stores it as the start point and
    ''' locks, and when locked it only unlocks.
    ''' </summary>
    Private Sub Map1_DblClick(sender As Object, e As EventArgs) Handles AxMap1.DoubleClick
        If Not DisplayWindow_CYVEVAN_Main Is Nothing Then
            DisplayWindow_CYVEVAN_Main.Clear_ALL_Shape()
            If lock = 0 Then
                If DisplayWindow_CYVEVAN_Main.CheckBox_WE.IsChecked = True Then
                    DisplayWindow_CYVEVAN_Main.drawcircle(m_x, m_y, "图形", 1)
                    DisplayWindow_CYVEVAN_Main.sx = m_x
                    DisplayWindow_CYVEVAN_Main.sy = m_y
                    lock = 1
                End If
                If DisplayWindow_CYVEVAN_Main.CheckBox_KR.IsChecked = True Then
                    DisplayWindow_CYVEVAN_Main.drawcircle(m_x, m_y, "图形", 2)
                    DisplayWindow_CYVEVAN_Main.sx = m_x
                    DisplayWindow_CYVEVAN_Main.sy = m_y
                    lock = 1
                End If
            Else
                lock = 0
            End If
        End If
    End Sub

    ''' <summary>
    ''' While locked the coordinates stay at the double-clicked point; otherwise the pixel is
    ''' converted to map coordinates through the display transform and written to whichever view is
    ''' active.
    ''' </summary>
    Private Sub Map1_MouseMove(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles AxMap1.MouseMove
        If lock = 1 Then
            Exit Sub
        End If
        Dim dbl_x, dbl_y As Single
        dbl_x = 0
        dbl_y = 0
        Dim point As System.Drawing.Point
        point.X = e.X
        point.Y = e.Y
        Dim dPoint As Geometry.DPoint
        AxMap1.Map.DisplayTransform.FromDisplay(point, dPoint)
        m_x = dPoint.x
        m_y = dPoint.y
        If Page_FLDQJC_TestState_maps.IS_ME Then
            DisplayWindow_TestState_maps.sx = dPoint.x
            DisplayWindow_TestState_maps.sy = dPoint.y
            DisplayWindow_TestState_maps.TextBox1.Text = dPoint.x
            DisplayWindow_TestState_maps.TextBox2.Text = dPoint.y
        Else
            DisplayWindow_CYVEVAN_Main.G_E.Text = dPoint.x
            DisplayWindow_CYVEVAN_Main.G_N.Text = dPoint.y
        End If
    End Sub

End Class
