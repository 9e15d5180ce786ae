Imports System.Data.SqlClient
Imports System.Windows.Controls.Primitives
Imports Microsoft.Reporting.WinForms
Imports System.Linq.Enumerable
Imports System.Drawing.Printing
Imports System.Windows.Xps
Imports System.Windows.Xps.Packaging
Imports System.Printing

Partial Public Class Page_FLYSJC_XJZH
    Inherits System.Windows.Controls.Page


#Region "直接使用录入信息彩色图表"
#End Region

#Region "直接使用汛期数据"
#End Region


#Region "窗体加载"
#End Region

#Region "退出置灰"
#End Region


#Region "单击数据行显隐置灰"
#End Region


#Region "添加加become"
#End Region

#Region "添加"
#End Region


#Region "编辑"


#End Region

#Region "保存"
#End Region



#Region "选择行改变"

#End Region

#Region "复制"
#End Region

#Region "删除"

#End Region




#Region "左侧的值能够复制"
#End Region

#Region "数据表头单击事件"
#End Region

#Region "单击控件"
#End Region

#Region "Tab主界面"
#End Region

#Region "第一页面"
#End Region

#Region "第二页面"
#End Region

#Region "汛情报表填报"
#End Region


#Region "导出Excel"

#End Region

#Region "评分作业"
#End Region

#Region "导出 报表Excel"
#End Region
End Class
