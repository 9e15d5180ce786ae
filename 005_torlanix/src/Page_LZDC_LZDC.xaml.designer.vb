Option Strict On
Option Explicit On

Partial Public Class Page_LZDC_LZDC
    Inherits System.Windows.Controls.Page
    
    '''<summary>
    '''Grid4 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''修改字段的类型或名称
    '''请移到“代码隐藏文件”中。
    '''</remarks>
    Friend WithEvents Grid4 As Global.System.Windows.Controls.Grid
    
    '''<summary>
    '''Border2 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''修改字段的类型或名称
    '''请移到“代码隐藏文件”中。
    '''</remarks>
    Friend WithEvents Border2 As Global.System.Windows.Controls.Border
    
    '''<summary>
    '''Grid5 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''修改字段的类型或名称
    '''请移到“代码隐藏文件”中。
    '''</remarks>
    Friend WithEvents Grid5 As Global.System.Windows.Controls.Grid
    
    '''<summary>
    '''ScrollViewer3 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''修改字段的类型或名称
    '''请移到“代码隐藏文件”中。
    '''</remarks>
    Friend WithEvents ScrollViewer3 As Global.System.Windows.Controls.ScrollViewer
    
    '''<summary>
    '''WrapPanel1 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''修改字段的类型或名称
    '''请移到“代码隐藏文件”中。
    '''</remarks>
    Friend WithEvents WrapPanel1 As Global.System.Windows.Controls.WrapPanel
    
    '''<summary>
    '''WrapPanel29 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''修改字段的类型或名称
    '''请移到“代码隐藏文件”中。
    '''</remarks>
    Friend WithEvents WrapPanel29 As Global.System.Windows.Controls.WrapPanel
    
    '''<summary>
    '''TextBlock5 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''修改字段的类型或名称
    '''请移到“代码隐藏文件”中。
    '''</remarks>
    Friend WithEvents TextBlock5 As Global.System.Windows.Controls.TextBlock
    
    '''<summary>
    '''TextBox27 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''修改字段的类型或名称
    '''请移到“代码隐藏文件”中。
    '''</remarks>
    Friend WithEvents TextBox27 As Global.System.Windows.Controls.TextBox
    
    '''<summary>
    '''TextBox_Detection2 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''修改字段的类型或名称
    '''请移到“代码隐藏文件”中。
    '''</remarks>
    Friend WithEvents TextBox_Detection2 As Global.System.Windows.Controls.TextBox
    
    '''<summary>
    '''TextBox_DetectionCode2 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''修改字段的类型或名称
    '''请移到“代码隐藏文件”中。
    '''</remarks>
    Friend WithEvents TextBox_DetectionCode2 As Global.System.Windows.Controls.TextBox
    
    '''<summary>
    '''WrapPanel30 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''修改字段的类型或名称
    '''请移到“代码隐藏文件”中。
    '''</remarks>
    Friend WithEvents WrapPanel30 As Global.System.Windows.Controls.WrapPanel
    
    '''<summary>
    '''TextBlock6 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''修改字段的类型或名称
    '''请移到“代码隐藏文件”中。
    '''</remarks>
    Friend WithEvents TextBlock6 As Global.System.Windows.Controls.TextBlock
    
    '''<summary>
    '''TextBox50 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''修改字段的类型或名称
    '''请移到“代码隐藏文件”中。
    '''</remarks>
    Friend WithEvents TextBox50 As Global.System.Windows.Controls.TextBox
    
    '''<summary>
    '''TextBlock7 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''修改字段的类型或名称
    '''请移到“代码隐藏文件”中。
    '''</remarks>
    Friend WithEvents TextBlock7 As Global.System.Windows.Controls.TextBlock
    
    '''<summary>
    '''TextBox45 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''修改字段的类型或名称
    '''请移到“代码隐藏文件”中。
    '''</remarks>
    Friend WithEvents TextBox45 As Global.System.Windows.Controls.TextBox
    
    '''<summary>
    '''WrapPanel31 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''修改字段的类型或名称
    '''请移到“代码隐藏文件”中。
    '''</remarks>
    Friend WithEvents WrapPanel31 As Global.System.Windows.Controls.WrapPanel
    
    '''<summary>
    '''TextBlock59 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''修改字段的类型或名称
    '''请移到“代码隐藏文件”中。
    '''</remarks>
    Friend WithEvents TextBlock59 As Global.System.Windows.Controls.TextBlock
    
    '''<summary>
    '''TextBox55 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''修改字段的类型或名称
    '''请移到“代码隐藏文件”中。
    '''</remarks>
    Friend WithEvents TextBox55 As Global.System.Windows.Controls.TextBox
    
    '''<summary>
    '''TextBlock60 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''修改字段的类型或名称
    '''请移到“代码隐藏文件”中。
    '''</remarks>
    Friend WithEvents TextBlock60 As Global.System.Windows.Controls.TextBlock
    
    '''<summary>
    '''TextBox56 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''修改字段的类型或名称
    '''请移到“代码隐藏文件”中。
    '''</remarks>
    Friend WithEvents TextBox56 As Global.System.Windows.Controls.TextBox
    
    '''<summary>
    '''WrapPanel32 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''修改字段的类型或名称
    '''请移到“代码隐藏文件”中。
    '''</remarks>
    Friend WithEvents WrapPanel32 As Global.System.Windows.Controls.WrapPanel
    
    '''<summary>
    '''TextBlock78 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''修改字段的类型或名称
    '''请移到“代码隐藏文件”中。
    '''</remarks>
    Friend WithEvents TextBlock78 As Global.System.Windows.Controls.TextBlock
    
    '''<summary>
    '''TextBox57 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''修改字段的类型或名称
    '''请移到“代码隐藏文件”中。
    '''</remarks>
    Friend WithEvents TextBox57 As Global.System.Windows.Controls.TextBox
    
    '''<summary>
    '''TextBlock61 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''修改字段的类型或名称
    '''请移到“代码隐藏文件”中。
    '''</remarks>
    Friend WithEvents TextBlock61 As Global.System.Windows.Controls.TextBlock
    
    '''<summary>
    '''TextBox58 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''修改字段的类型或名称
    '''请移到“代码隐藏文件”中。
    '''</remarks>
    Friend WithEvents TextBox58 As Global.System.Windows.Controls.TextBox
    
    '''<summary>
    '''WrapPanel33 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''修改字段的类型或名称
    '''请移到“代码隐藏文件”中。
    '''</remarks>
    Friend WithEvents WrapPanel33 As Global.System.Windows.Controls.WrapPanel
    
    '''<summary>
    '''TextBlock53 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''修改字段的类型或名称
    '''请移到“代码隐藏文件”中。
    '''</remarks>
    Friend WithEvents TextBlock53 As Global.System.Windows.Controls.TextBlock
    
    '''<summary>
    '''TextBox49 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''修改字段的类型或名称
    '''请移到“代码隐藏文件”中。
    '''</remarks>
    Friend WithEvents TextBox49 As Global.System.Windows.Controls.TextBox
    
    '''<summary>
    '''ToolBar3 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''修改字段的类型或名称
    '''请移到“代码隐藏文件”中。
    '''</remarks>
    Friend WithEvents ToolBar3 As Global.System.Windows.Controls.ToolBar
    
    '''<summary>
    '''button_first2 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''修改字段的类型或名称
    '''请移到“代码隐藏文件”中。
    '''</remarks>
    Friend WithEvents button_first2 As Global.System.Windows.Controls.Button
    
    '''<summary>
    '''image20 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''修改字段的类型或名称
    '''请移到“代码隐藏文件”中。
    '''</remarks>
    Friend WithEvents image20 As Global.System.Windows.Controls.Image
    
    '''<summary>
    '''Button_previous2 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''修改字段的类型或名称
    '''请移到“代码隐藏文件”中。
    '''</remarks>
    Friend WithEvents Button_previous2 As Global.System.Windows.Controls.Button
    
    '''<summary>
    '''image21 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''修改字段的类型或名称
    '''请移到“代码隐藏文件”中。
    '''</remarks>
    Friend WithEvents image21 As Global.System.Windows.Controls.Image
    
    '''<summary>
    '''TextBox74 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''修改字段的类型或名称
    '''请移到“代码隐藏文件”中。
    '''</remarks>
    Friend WithEvents TextBox74 As Global.System.Windows.Controls.TextBox
    
    '''<summary>
    '''TextBlock91 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''修改字段的类型或名称
    '''请移到“代码隐藏文件”中。
    '''</remarks>
    Friend WithEvents TextBlock91 As Global.System.Windows.Controls.TextBlock
    
    '''<summary>
    '''button_next2 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''修改字段的类型或名称
    '''请移到“代码隐藏文件”中。
    '''</remarks>
    Friend WithEvents button_next2 As Global.System.Windows.Controls.Button
    
    '''<summary>
    '''image22 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''修改字段的类型或名称
    '''请移到“代码隐藏文件”中。
    '''</remarks>
    Friend WithEvents image22 As Global.System.Windows.Controls.Image
    
    '''<summary>
    '''button_last2 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''修改字段的类型或名称
    '''请移到“代码隐藏文件”中。
    '''</remarks>
    Friend WithEvents button_last2 As Global.System.Windows.Controls.Button
    
    '''<summary>
    '''image23 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''修改字段的类型或名称
    '''请移到“代码隐藏文件”中。
    '''</remarks>
    Friend WithEvents image23 As Global.System.Windows.Controls.Image
    
    '''<summary>
    '''button_AddNew2 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''修改字段的类型或名称
    '''请移到“代码隐藏文件”中。
    '''</remarks>
    Friend WithEvents button_AddNew2 As Global.System.Windows.Controls.Button
    
    '''<summary>
    '''image24 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''修改字段的类型或名称
    '''请移到“代码隐藏文件”中。
    '''</remarks>
    Friend WithEvents image24 As Global.System.Windows.Controls.Image
    
    '''<summary>
    '''button_edit2 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''修改字段的类型或名称
    '''请移到“代码隐藏文件”中。
    '''</remarks>
    Friend WithEvents button_edit2 As Global.System.Windows.Controls.Button
    
    '''<summary>
    '''image25 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''修改字段的类型或名称
    '''请移到“代码隐藏文件”中。
    '''</remarks>
    Friend WithEvents image25 As Global.System.Windows.Controls.Image
    
    '''<summary>
    '''button_save2 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''修改字段的类型或名称
    '''请移到“代码隐藏文件”中。
    '''</remarks>
    Friend WithEvents button_save2 As Global.System.Windows.Controls.Button
    
    '''<summary>
    '''image26 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''修改字段的类型或名称
    '''请移到“代码隐藏文件”中。
    '''</remarks>
    Friend WithEvents image26 As Global.System.Windows.Controls.Image
    
    '''<summary>
    '''button_cancel2 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''修改字段的类型或名称
    '''请移到“代码隐藏文件”中。
    '''</remarks>
    Friend WithEvents button_cancel2 As Global.System.Windows.Controls.Button
    
    '''<summary>
    '''image27 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''修改字段的类型或名称
    '''请移到“代码隐藏文件”中。
    '''</remarks>
    Friend WithEvents image27 As Global.System.Windows.Controls.Image
    
    '''<summary>
    '''button_dele2 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''修改字段的类型或名称
    '''请移到“代码隐藏文件”中。
    '''</remarks>
    Friend WithEvents button_dele2 As Global.System.Windows.Controls.Button
    
    '''<summary>
    '''image28 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''修改字段的类型或名称
    '''请移到“代码隐藏文件”中。
    '''</remarks>
    Friend WithEvents image28 As Global.System.Windows.Controls.Image
    
    '''<summary>
    '''FL_LZDCDataGrid2 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''修改字段的类型或名称
    '''请移到“代码隐藏文件”中。
    '''</remarks>
    Friend WithEvents FL_LZDCDataGrid2 As Global.System.Windows.Controls.DataGrid
    
    '''<summary>
    '''SerialNumberColumn2 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''修改字段的类型或名称
    '''请移到“代码隐藏文件”中。
    '''</remarks>
    Friend WithEvents SerialNumberColumn2 As Global.System.Windows.Controls.DataGridTextColumn
    
    '''<summary>
    '''Lightningstroke_UnitnameColumn2 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''修改字段的类型或名称
    '''请移到“代码隐藏文件”中。
    '''</remarks>
    Friend WithEvents Lightningstroke_UnitnameColumn2 As Global.System.Windows.Controls.DataGridTextColumn
End Class
