' Adds to the page a structure that pairs a control name with string-valued visibility, enabled
' and prompt settings, and forwards clicks on View_PP_state1 to atact_site.
Imports System.Data.SqlClient
Imports torlanix.ChartSamples
Imports System.Windows.Forms.DataVisualization.Charting
Imports torlanix.Auditing_Flows_Information.Auditing_Flows_Information
Imports C1.WPF.FlexGrid
Imports torlanix.XStructures

Partial Public Class Page_FLDQJC_ReportStatistics
    Inherits System.Windows.Controls.Page

#Region "右键操作列表"
    ''' <summary>
    ''' 操作控制器
    ''' </summary>
    Public Structure style_of_registertype
        Public Controls_Name As String  '被操作的控件名称
        Public Isvisible As String      '是否可见
        Public Isenable As String       '是否启用
        Public The_Info As String       '起始界面应提示信息
    End Structure
#End Region

    ''' <summary>
    ''' Ignores sender and event data, since atact_site takes no arguments and carries the whole
    ''' response to the click.
    ''' </summary>
    Private Sub View_PP_state1_Click(sender As Object, e As System.Windows.RoutedEventArgs) Handles View_PP_state1.Click
        atact_site()
    End Sub

End Class
