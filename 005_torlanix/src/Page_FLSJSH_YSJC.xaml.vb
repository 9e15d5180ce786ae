' Holds references to the controls of a WPF page as Friend WithEvents fields. Code anywhere in the
' assembly can read and replace these fields, and event handlers declared with a Handles clause on
' a field stay attached to whichever control the field currently holds. The fields fall into text
' boxes with their labels, the wrap panels that group them, one C1DataGrid, and a row of buttons,
' most of them followed by an image, plus two menu items. Nothing is assigned here, so every field
' is Nothing until something sets it.
Partial Public Class Page_FLSJSH_YSJC_ProjectArchives
    Inherits System.Windows.Controls.Page
    
    ''' <summary>
    ''' Friend makes this text box reachable from any code in the assembly, not only from this page,
    ''' so text set elsewhere lands directly in the control.
    ''' </summary>
    Friend WithEvents TextBox_ProjectProfile As System.Windows.Controls.TextBox
    
    Friend WithEvents WrapPanel40 As System.Windows.Controls.WrapPanel
    
    Friend WithEvents Label_Explain As System.Windows.Controls.Label
    
    Friend WithEvents TextBox_Explain As System.Windows.Controls.TextBox
    
    Friend WithEvents WrapPanel62 As System.Windows.Controls.WrapPanel
    
    Friend WithEvents Label_Environment As System.Windows.Controls.Label
    
    Friend WithEvents TextBox_Environment As System.Windows.Controls.TextBox
    
    ''' <summary>
    ''' Unlike most neighbouring text boxes, these two have no label field declared right before
    ''' them, so nothing here pairs them with a caption.
    ''' </summary>
    Friend WithEvents TextBox26 As System.Windows.Controls.TextBox
    
    Friend WithEvents TextBox27 As System.Windows.Controls.TextBox
    
    Friend WithEvents WrapPanel44 As System.Windows.Controls.WrapPanel
    
    Friend WithEvents Label_Remarks As System.Windows.Controls.Label
    
    Friend WithEvents TextBox_Remarks As System.Windows.Controls.TextBox
    
    Friend WithEvents WrapPanel42 As System.Windows.Controls.WrapPanel
    
    Friend WithEvents Label_SerialNumber As System.Windows.Controls.Label
    
    Friend WithEvents TextBox_ItemNO As System.Windows.Controls.TextBox
    
    Friend WithEvents Label_ItemDetectionUnit As System.Windows.Controls.Label
    
    Friend WithEvents TextBox_ItemDetectionUnit As System.Windows.Controls.TextBox
    
    ''' <summary>
    ''' This is a separate TextBox from TextBox_ItemDetectionUnit. Text written to one field never
    ''' appears in the other unless code copies it across.
    ''' </summary>
    Friend WithEvents TextBox_ItemDetectionUnit_Code As System.Windows.Controls.TextBox
    
    Friend WithEvents WrapPanel_FlowTime As System.Windows.Controls.WrapPanel
    
    Friend WithEvents WrapPanel_Flow As System.Windows.Controls.WrapPanel
    
    Friend WithEvents Label11 As System.Windows.Controls.Label
    
    Friend WithEvents TextBox_SubmitTime As System.Windows.Controls.TextBox
    
    Friend WithEvents Label12 As System.Windows.Controls.Label
    
    Friend WithEvents TextBox_CurrentStatusTag As System.Windows.Controls.TextBox
    
    Friend WithEvents Label13 As System.Windows.Controls.Label
    
    Friend WithEvents TextBox_CurrentStatus As System.Windows.Controls.TextBox
    
    Friend WithEvents Label14 As System.Windows.Controls.Label
    
    Friend WithEvents TextBox_Operator As System.Windows.Controls.TextBox
    
    Friend WithEvents Label15 As System.Windows.Controls.Label
    
    Friend WithEvents TextBox_FlowName As System.Windows.Controls.TextBox
    
    Friend WithEvents Label16 As System.Windows.Controls.Label
    
    Friend WithEvents TextBox_TimeLimit As System.Windows.Controls.TextBox
    
    Friend WithEvents Label17 As System.Windows.Controls.Label
    
    Friend WithEvents TextBox_RemainingProgress As System.Windows.Controls.TextBox
    
    Friend WithEvents Label8 As System.Windows.Controls.Label
    
    Friend WithEvents TextBox_ApprovalStateName As System.Windows.Controls.TextBox
    
    Friend WithEvents WrapPanel_ItemDataAddnew As System.Windows.Controls.WrapPanel
    
    Friend WithEvents Label_DataAddnew_Operator As System.Windows.Controls.Label
    
    Friend WithEvents TextBox_DataAddnew_Operator As System.Windows.Controls.TextBox
    
    Friend WithEvents Label_DataAddnew_StartTime As System.Windows.Controls.Label
    
    Friend WithEvents TextBox_DataAddnew_StartTime As System.Windows.Controls.TextBox
    
    Friend WithEvents Label_DataAddnew_StopTime As System.Windows.Controls.Label
    
    Friend WithEvents TextBox_DataAddnew_StopTime As System.Windows.Controls.TextBox
    
    Friend WithEvents Label_DataAddnew_Computer As System.Windows.Controls.Label
    
    Friend WithEvents TextBox_DataAddnew_Computer As System.Windows.Controls.TextBox
    
    Friend WithEvents Label18 As System.Windows.Controls.Label
    
    ''' <summary>
    ''' This is the only field whose type comes from outside System.Windows.Controls, so the
    ''' C1.WPF.DataGrid library must be referenced for the class to compile.
    ''' </summary>
    Friend WithEvents C1DataGrid1 As C1.WPF.DataGrid.C1DataGrid
    
    Friend WithEvents wrapPanel_ItemMenu As System.Windows.Controls.WrapPanel
    
    ''' <summary>
    ''' Each navigation button is followed by its own Image field. Reassigning the button field does
    ''' not change which Image the image field refers to.
    ''' </summary>
    Friend WithEvents Button_First As System.Windows.Controls.Button
    
    Friend WithEvents image1 As System.Windows.Controls.Image
    
    Friend WithEvents Button_Previous As System.Windows.Controls.Button
    
    Friend WithEvents image2 As System.Windows.Controls.Image
    
    Friend WithEvents Border_Count As System.Windows.Controls.Border
    
    Friend WithEvents WrapPanel81 As System.Windows.Controls.WrapPanel
    
    ''' <summary>
    ''' Of the three controls declared after Border_Count, only this TextBox accepts typed input.
    ''' The two TextBlock fields can only display text.
    ''' </summary>
    Friend WithEvents TextBox_dq As System.Windows.Controls.TextBox
    
    Friend WithEvents TextBlock2 As System.Windows.Controls.TextBlock
    
    Friend WithEvents TextBlock_zong As System.Windows.Controls.TextBlock
    
    Friend WithEvents Button_Next As System.Windows.Controls.Button
    
    Friend WithEvents image3 As System.Windows.Controls.Image
    
    Friend WithEvents Button_Last As System.Windows.Controls.Button
    
    Friend WithEvents image4 As System.Windows.Controls.Image
    
    Friend WithEvents Button_AddNew As System.Windows.Controls.Button
    
    Friend WithEvents image5 As System.Windows.Controls.Image
    
    ''' <summary>
    ''' Because these menu items are WithEvents fields, a handler bound to them through Handles
    ''' follows whichever MenuItem is assigned. Setting a field to Nothing detaches its handlers.
    ''' </summary>
    Friend WithEvents MenuItem_添加新项目 As System.Windows.Controls.MenuItem
    
    Friend WithEvents MenuItem_添加跟踪记录 As System.Windows.Controls.MenuItem
    
    Friend WithEvents Button_Edit As System.Windows.Controls.Button
    
    Friend WithEvents image6 As System.Windows.Controls.Image
    
    ''' <summary>
    ''' Unlike the other buttons declared above it, Button_Save has no Image field after it.
    ''' </summary>
    Friend WithEvents Button_Save As System.Windows.Controls.Button
    
End Class
