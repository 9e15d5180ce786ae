Partial Class Window_FLSJSH_ItemComments
    Inherits System.Windows.Window
    
    '''<summary>
    '''TextBox_EMComments 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''修改它可能导致异常行为，如果 InitializeComponent 重新生成。
    '''</remarks>
    Friend WithEvents TextBox_EMComments As Global.System.Windows.Controls.TextBox
    
    '''<summary>
    '''TextBox_ECommentsDate 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''修改它可能导致异常行为，如果 InitializeComponent 重新生成。
    '''</remarks>
    Friend WithEvents TextBox_ECommentsDate As Global.System.Windows.Controls.TextBox
    
    '''<summary>
    '''DatePicker_ECommentsDate 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''修改它可能导致异常行为，如果 InitializeComponent 重新生成。
    '''</remarks>
    Friend WithEvents DatePicker_ECommentsDate As Global.System.Windows.Controls.DatePicker
    
    '''<summary>
    '''TextBox_EModifyDate 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''修改它可能导致异常行为，如果 InitializeComponent 重新生成。
    '''</remarks>
    Friend WithEvents TextBox_EModifyDate As Global.System.Windows.Controls.TextBox
    
    '''<summary>
    '''DatePicker_EModifyDate 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''修改它可能导致异常行为，如果 InitializeComponent 重新生成。
    '''</remarks>
    Friend WithEvents DatePicker_EModifyDate As Global.System.Windows.Controls.DatePicker
    
    '''<summary>
    '''TextBox8 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''修改它可能导致异常行为，如果 InitializeComponent 重新生成。
    '''</remarks>
    Friend WithEvents TextBox8 As Global.System.Windows.Controls.TextBox
    
    '''<summary>
    '''TextBox_ECommentsID 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''修改它可能导致异常行为，如果 InitializeComponent 重新生成。
    '''</remarks>
    Friend WithEvents TextBox_ECommentsID As Global.System.Windows.Controls.TextBox
    
    '''<summary>
    '''WrapPanel10 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''修改它可能导致异常行为，如果 InitializeComponent 重新生成。
    '''</remarks>
    Friend WithEvents WrapPanel10 As Global.System.Windows.Controls.WrapPanel
    
    '''<summary>
    '''Button_EAdd 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''修改它可能导致异常行为，如果 InitializeComponent 重新生成。
    '''</remarks>
    Friend WithEvents Button_EAdd As Global.System.Windows.Controls.Button
    
    '''<summary>
    '''Button_ECheck 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''修改它可能导致异常行为，如果 InitializeComponent 重新生成。
    '''</remarks>
    Friend WithEvents Button_ECheck As Global.System.Windows.Controls.Button
    
    '''<summary>
    '''Button_EDel 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''修改它可能导致异常行为，如果 InitializeComponent 重新生成。
    '''</remarks>
    Friend WithEvents Button_EDel As Global.System.Windows.Controls.Button
    
    '''<summary>
    '''Button_ESave 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''修改它可能导致异常行为，如果 InitializeComponent 重新生成。
    '''</remarks>
    Friend WithEvents Button_ESave As Global.System.Windows.Controls.Button
    
    '''<summary>
    '''TabItem_AdditionalMaterial 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''修改它可能导致异常行为，如果 InitializeComponent 重新生成。
    '''</remarks>
    Friend WithEvents TabItem_AdditionalMaterial As Global.System.Windows.Controls.TabItem
    
    '''<summary>
    '''Grid1 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''修改它可能导致异常行为，如果 InitializeComponent 重新生成。
    '''</remarks>
    Friend WithEvents Grid1 As Global.System.Windows.Controls.Grid
    
    '''<summary>
    '''SJSH_tblAdditionalMaterialDataGrid 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''修改它可能导致异常行为，如果 InitializeComponent 重新生成。
    '''</remarks>
    Friend WithEvents SJSH_tblAdditionalMaterialDataGrid As Global.System.Windows.Controls.DataGrid
    
    '''<summary>
    '''SequenceNumberColumn1 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''修改它可能导致异常行为，如果 InitializeComponent 重新生成。
    '''</remarks>
    Friend WithEvents SequenceNumberColumn1 As Global.System.Windows.Controls.DataGridTextColumn
    
    '''<summary>
    '''MaterialNameColumn 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''修改它可能导致异常行为，如果 InitializeComponent 重新生成。
    '''</remarks>
    Friend WithEvents MaterialNameColumn As Global.System.Windows.Controls.DataGridTextColumn
    
    '''<summary>
    '''AdditionalDateColumn 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''修改它可能导致异常行为，如果 InitializeComponent 重新生成。
    '''</remarks>
    Friend WithEvents AdditionalDateColumn As Global.System.Windows.Controls.DataGridTextColumn
    
    '''<summary>
    '''_OperatorColumn1 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''修改它可能导致异常行为，如果 InitializeComponent 重新生成。
    '''</remarks>
    Friend WithEvents _OperatorColumn1 As Global.System.Windows.Controls.DataGridTextColumn
    
    '''<summary>
    '''ItemDescribeColumn 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''修改它可能导致异常行为，如果 InitializeComponent 重新生成。
    '''</remarks>
    Friend WithEvents ItemDescribeColumn As Global.System.Windows.Controls.DataGridTextColumn
    
    '''<summary>
    '''ItemNameColumn1 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''修改它可能导致异常行为，如果 InitializeComponent 重新生成。
    '''</remarks>
    Friend WithEvents ItemNameColumn1 As Global.System.Windows.Controls.DataGridTextColumn
    
    '''<summary>
    '''ItemNoColumn1 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''修改它可能导致异常行为，如果 InitializeComponent 重新生成。
    '''</remarks>
    Friend WithEvents ItemNoColumn1 As Global.System.Windows.Controls.DataGridTextColumn
    
    '''<summary>
    '''GreatTimeColumn1 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''修改它可能导致异常行为，如果 InitializeComponent 重新生成。
    '''</remarks>
    Friend WithEvents GreatTimeColumn1 As Global.System.Windows.Controls.DataGridTextColumn
    
    '''<summary>
    '''AddIDColumn 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''修改它可能导致异常行为，如果 InitializeComponent 重新生成。
    '''</remarks>
    Friend WithEvents AddIDColumn As Global.System.Windows.Controls.DataGridTextColumn
    
    '''<summary>
    '''ItemIDColumn1 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''修改它可能导致异常行为，如果 InitializeComponent 重新生成。
    '''</remarks>
    Friend WithEvents ItemIDColumn1 As Global.System.Windows.Controls.DataGridTextColumn
    
    '''<summary>
    '''UploadTagColumn1 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''修改它可能导致异常行为，如果 InitializeComponent 重新生成。
    '''</remarks>
    Friend WithEvents UploadTagColumn1 As Global.System.Windows.Controls.DataGridTextColumn
    
    '''<summary>
    '''UploadTimeColumn1 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''修改它可能导致异常行为，如果 InitializeComponent 重新生成。
    '''</remarks>
    Friend WithEvents UploadTimeColumn1 As Global.System.Windows.Controls.DataGridTextColumn
    
    '''<summary>
    '''UploadStateColumn1 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''修改它可能导致异常行为，如果 InitializeComponent 重新生成。
    '''</remarks>
    Friend WithEvents UploadStateColumn1 As Global.System.Windows.Controls.DataGridTextColumn
    
    '''<summary>
    '''UploadUserColumn1 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''修改它可能导致异常行为，如果 InitializeComponent 重新生成。
    '''</remarks>
    Friend WithEvents UploadUserColumn1 As Global.System.Windows.Controls.DataGridTextColumn
    
    '''<summary>
    '''DetectionUnit_CodeColumn1 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''修改它可能导致异常行为，如果 InitializeComponent 重新生成。
    '''</remarks>
    Friend WithEvents DetectionUnit_CodeColumn1 As Global.System.Windows.Controls.DataGridTextColumn
    
    '''<summary>
    '''DetectionUnitColumn1 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''修改它可能导致异常行为，如果 InitializeComponent 重新生成。
    '''</remarks>
    Friend WithEvents DetectionUnitColumn1 As Global.System.Windows.Controls.DataGridTextColumn
    
    '''<summary>
    '''Upload_machineColumn1 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''修改它可能导致异常行为，如果 InitializeComponent 重新生成。
    '''</remarks>
    Friend WithEvents Upload_machineColumn1 As Global.System.Windows.Controls.DataGridTextColumn
    
    '''<summary>
    '''WrapPanel4 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''修改它可能导致异常行为，如果 InitializeComponent 重新生成。
    '''</remarks>
    Friend WithEvents WrapPanel4 As Global.System.Windows.Controls.WrapPanel
    
    '''<summary>
    '''WrapPanel5 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''修改它可能导致异常行为，如果 InitializeComponent 重新生成。
    '''</remarks>
    Friend WithEvents WrapPanel5 As Global.System.Windows.Controls.WrapPanel
    
    '''<summary>
    '''TextBox_AddMSequenceNumber 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''修改它可能导致异常行为，如果 InitializeComponent 重新生成。
    '''</remarks>
    Friend WithEvents TextBox_AddMSequenceNumber As Global.System.Windows.Controls.TextBox
    
    '''<summary>
    '''TextBox_MaterialName 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''修改它可能导致异常行为，如果 InitializeComponent 重新生成。
    '''</remarks>
    Friend WithEvents TextBox_MaterialName As Global.System.Windows.Controls.TextBox
    
    '''<summary>
    '''TextBox_AdditionalDate 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''修改它可能导致异常行为，如果 InitializeComponent 重新生成。
    '''</remarks>
    Friend WithEvents TextBox_AdditionalDate As Global.System.Windows.Controls.TextBox
    
    '''<summary>
    '''DatePicker_AdditionalDate 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''修改它可能导致异常行为，如果 InitializeComponent 重新生成。
    '''</remarks>
    Friend WithEvents DatePicker_AdditionalDate As Global.System.Windows.Controls.DatePicker
    
    '''<summary>
    '''TextBox_Operator 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''修改它可能导致异常行为，如果 InitializeComponent 重新生成。
    '''</remarks>
    Friend WithEvents TextBox_Operator As Global.System.Windows.Controls.TextBox
    
    '''<summary>
    '''TextBox_AddID 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''修改它可能导致异常行为，如果 InitializeComponent 重新生成。
    '''</remarks>
    Friend WithEvents TextBox_AddID As Global.System.Windows.Controls.TextBox
    
    '''<summary>
    '''WrapPanel6 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''修改它可能导致异常行为，如果 InitializeComponent 重新生成。
    '''</remarks>
    Friend WithEvents WrapPanel6 As Global.System.Windows.Controls.WrapPanel
    
    '''<summary>
    '''Button_AdditionalMaterialAdd 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''修改它可能导致异常行为，如果 InitializeComponent 重新生成。
    '''</remarks>
    Friend WithEvents Button_AdditionalMaterialAdd As Global.System.Windows.Controls.Button
    
    '''<summary>
    '''Button_AddCheck 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''修改它可能导致异常行为，如果 InitializeComponent 重新生成。
    '''</remarks>
    Friend WithEvents Button_AddCheck As Global.System.Windows.Controls.Button
    
    '''<summary>
    '''Button_AddDel 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''修改它可能导致异常行为，如果 InitializeComponent 重新生成。
    '''</remarks>
    Friend WithEvents Button_AddDel As Global.System.Windows.Controls.Button
    
    '''<summary>
    '''Button_AddSave 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''修改它可能导致异常行为，如果 InitializeComponent 重新生成。
    '''</remarks>
    Friend WithEvents Button_AddSave As Global.System.Windows.Controls.Button
    
    '''<summary>
    '''TabItem_ViewComments 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''修改它可能导致异常行为，如果 InitializeComponent 重新生成。
    '''</remarks>
    Friend WithEvents TabItem_ViewComments As Global.System.Windows.Controls.TabItem
    
    '''<summary>
    '''Grid2 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''修改它可能导致异常行为，如果 InitializeComponent 重新生成。
    '''</remarks>
    Friend WithEvents Grid2 As Global.System.Windows.Controls.Grid
    
    '''<summary>
    '''DataGrid_tblComments 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''修改它可能导致异常行为，如果 InitializeComponent 重新生成。
    '''</remarks>
    Friend WithEvents DataGrid_tblComments As Global.System.Windows.Controls.DataGrid
    
    '''<summary>
    '''DataGridTextColumn1 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''修改它可能导致异常行为，如果 InitializeComponent 重新生成。
    '''</remarks>
    Friend WithEvents DataGridTextColumn1 As Global.System.Windows.Controls.DataGridTextColumn
    
    '''<summary>
    '''DataGridTextColumn12 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''修改它可能导致异常行为，如果 InitializeComponent 重新生成。
    '''</remarks>
    Friend WithEvents DataGridTextColumn12 As Global.System.Windows.Controls.DataGridTextColumn
    
    '''<summary>
    '''DataGridTextColumn2 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''修改它可能导致异常行为，如果 InitializeComponent 重新生成。
    '''</remarks>
    Friend WithEvents DataGridTextColumn2 As Global.System.Windows.Controls.DataGridTextColumn
    
    '''<summary>
    '''DataGridTextColumn3 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''修改它可能导致异常行为，如果 InitializeComponent 重新生成。
    '''</remarks>
    Friend WithEvents DataGridTextColumn3 As Global.System.Windows.Controls.DataGridTextColumn
    
    '''<summary>
    '''DataGridTextColumn4 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''修改它可能导致异常行为，如果 InitializeComponent 重新生成。
    '''</remarks>
    Friend WithEvents DataGridTextColumn4 As Global.System.Windows.Controls.DataGridTextColumn
    
    '''<summary>
    '''DataGridTextColumn5 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''修改它可能导致异常行为，如果 InitializeComponent 重新生成。
    '''</remarks>
    Friend WithEvents DataGridTextColumn5 As Global.System.Windows.Controls.DataGridTextColumn
    
    '''<summary>
    '''DataGridTextColumn8 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''修改它可能导致异常行为，如果 InitializeComponent 重新生成。
    '''</remarks>
    Friend WithEvents DataGridTextColumn8 As Global.System.Windows.Controls.DataGridTextColumn
    
    '''<summary>
    '''DataGridTextColumn9 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''修改它可能导致异常行为，如果 InitializeComponent 重新生成。
    '''</remarks>
    Friend WithEvents DataGridTextColumn9 As Global.System.Windows.Controls.DataGridTextColumn
    
    '''<summary>
    '''DataGridTextColumn10 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''修改它可能导致异常行为，如果 InitializeComponent 重新生成。
    '''</remarks>
    Friend WithEvents DataGridTextColumn10 As Global.System.Windows.Controls.DataGridTextColumn
    
    '''<summary>
    '''DataGridTextColumn11 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''修改它可能导致异常行为，如果 InitializeComponent 重新生成。
    '''</remarks>
    Friend WithEvents DataGridTextColumn11 As Global.System.Windows.Controls.DataGridTextColumn
    
    '''<summary>
    '''DataGridTextColumn13 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''修改它可能导致异常行为，如果 InitializeComponent 重新生成。
    '''</remarks>
    Friend WithEvents DataGridTextColumn13 As Global.System.Windows.Controls.DataGridTextColumn
    
    '''<summary>
    '''GreatTimeColumn2 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''修改它可能导致异常行为，如果 InitializeComponent 重新生成。
    '''</remarks>
    Friend WithEvents GreatTimeColumn2 As Global.System.Windows.Controls.DataGridTemplateColumn
    
    '''<summary>
    '''DataGridTextColumn14 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''修改它可能导致异常行为，如果 InitializeComponent 重新生成。
    '''</remarks>
    Friend WithEvents DataGridTextColumn14 As Global.System.Windows.Controls.DataGridTextColumn
    
    '''<summary>
    '''DataGridTextColumn15 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''修改它可能导致异常行为，如果 InitializeComponent 重新生成。
    '''</remarks>
    Friend WithEvents DataGridTextColumn15 As Global.System.Windows.Controls.DataGridTextColumn
    
    '''<summary>
    '''DataGridTextColumn16 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''修改它可能导致异常行为，如果 InitializeComponent 重新生成。
    '''</remarks>
    Friend WithEvents DataGridTextColumn16 As Global.System.Windows.Controls.DataGridTextColumn
    
    '''<summary>
    '''DataGridTextColumn17 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''修改它可能导致异常行为，如果 InitializeComponent 重新生成。
    '''</remarks>
    Friend WithEvents DataGridTextColumn17 As Global.System.Windows.Controls.DataGridTextColumn
    
    '''<summary>
    '''DataGridTextColumn18 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''修改它可能导致异常行为，如果 InitializeComponent 重新生成。
    '''</remarks>
    Friend WithEvents DataGridTextColumn18 As Global.System.Windows.Controls.DataGridTextColumn
    
    '''<summary>
    '''UploadTimeColumn2 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''修改它可能导致异常行为，如果 InitializeComponent 重新生成。
    '''</remarks>
    Friend WithEvents UploadTimeColumn2 As Global.System.Windows.Controls.DataGridTemplateColumn
    
    '''<summary>
    '''DataGridTextColumn19 控件。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''修改它可能导致异常行为，如果 InitializeComponent 重新生成。
    '''</remarks>
    Friend WithEvents DataGridTextColumn19 As Global.System.Windows.Controls.DataGridTextColumn
    
End Class
