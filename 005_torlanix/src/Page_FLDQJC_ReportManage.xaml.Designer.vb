Option Strict Off
Option Explicit On

Partial Class Page_FLDQJC_ReportManage
    Inherits System.Windows.Controls.Page
    
    '''<summary>
    '''WrapPanel18 控件。
    '''</summary>
    Friend WithEvents WrapPanel18 As Global.System.Windows.Controls.WrapPanel
    
    '''<summary>
    '''Label39 控件。
    '''</summary>
    Friend WithEvents Label39 As Global.System.Windows.Controls.Label
    
    '''<summary>
    '''Label90 控件。
    '''</summary>
    Friend WithEvents Label90 As Global.System.Windows.Controls.Label
    
    '''<summary>
    '''TextBox_TestPeroration 控件。
    '''</summary>
    Friend WithEvents TextBox_TestPeroration As Global.System.Windows.Controls.TextBox
    
    '''<summary>
    '''ComboBox_TestConcluson 控件。
    '''</summary>
    Friend WithEvents ComboBox_TestConcluson As Global.System.Windows.Controls.ComboBox
    
    '''<summary>
    '''WrapPanel_tooltip 控件。
    '''</summary>
    Friend WithEvents WrapPanel_tooltip As Global.System.Windows.Controls.WrapPanel
    
    '''<summary>
    '''Border11 控件。
    '''</summary>
    Friend WithEvents Border11 As Global.System.Windows.Controls.Border
    
    '''<summary>
    '''WrapPanel8 控件。
    '''</summary>
    Friend WithEvents WrapPanel8 As Global.System.Windows.Controls.WrapPanel
    
    '''<summary>
    '''Textblock_tooltip1 控件。
    '''</summary>
    Friend WithEvents Textblock_tooltip1 As Global.System.Windows.Controls.TextBlock
    
    '''<summary>
    '''Textblock_tooltip2 控件。
    '''</summary>
    Friend WithEvents Textblock_tooltip2 As Global.System.Windows.Controls.TextBlock
    
    '''<summary>
    '''Textblock_tooltip4 控件。
    '''</summary>
    Friend WithEvents Textblock_tooltip4 As Global.System.Windows.Controls.TextBlock
    
    '''<summary>
    '''Textblock_tooltip3 控件。
    '''</summary>
    Friend WithEvents Textblock_tooltip3 As Global.System.Windows.Controls.TextBlock
    
    '''<summary>
    '''WrapPanel19 控件。
    '''</summary>
    Friend WithEvents WrapPanel19 As Global.System.Windows.Controls.WrapPanel
    
    '''<summary>
    '''Label40 控件。
    '''</summary>
    Friend WithEvents Label40 As Global.System.Windows.Controls.Label
    
    '''<summary>
    '''TextBox_Jianyi 控件。
    '''</summary>
    Friend WithEvents TextBox_Jianyi As Global.System.Windows.Controls.TextBox
    
    '''<summary>
    '''WrapPanel20 控件。
    '''</summary>
    Friend WithEvents WrapPanel20 As Global.System.Windows.Controls.WrapPanel
    
    '''<summary>
    '''Label41 控件。
    '''</summary>
    Friend WithEvents Label41 As Global.System.Windows.Controls.Label
    
    '''<summary>
    '''TextBox_Notes 控件。
    '''</summary>
    Friend WithEvents TextBox_Notes As Global.System.Windows.Controls.TextBox
    
    '''<summary>
    '''WrapPanel21 控件。
    '''</summary>
    Friend WithEvents WrapPanel21 As Global.System.Windows.Controls.WrapPanel
    
    '''<summary>
    '''Label42 控件。
    '''</summary>
    Friend WithEvents Label42 As Global.System.Windows.Controls.Label
    
    '''<summary>
    '''Label91 控件。
    '''</summary>
    Friend WithEvents Label91 As Global.System.Windows.Controls.Label
    
    '''<summary>
    '''TextBox_TestPopedom 控件。
    '''</summary>
    Friend WithEvents TextBox_TestPopedom As Global.System.Windows.Controls.TextBox
    
    '''<summary>
    '''Label43 控件。
    '''</summary>
    Friend WithEvents Label43 As Global.System.Windows.Controls.Label
    
    '''<summary>
    '''Label92 控件。
    '''</summary>
    Friend WithEvents Label92 As Global.System.Windows.Controls.Label
    
    '''<summary>
    '''TextBox_TestHead 控件。
    '''</summary>
    Friend WithEvents TextBox_TestHead As Global.System.Windows.Controls.TextBox
    
    '''<summary>
    '''Label44 控件。
    '''</summary>
    Friend WithEvents Label44 As Global.System.Windows.Controls.Label
    
    '''<summary>
    '''Label93 控件。
    '''</summary>
    Friend WithEvents Label93 As Global.System.Windows.Controls.Label
    
    '''<summary>
    '''TextBox_TestPerson 控件。
    '''</summary>
    Friend WithEvents TextBox_TestPerson As Global.System.Windows.Controls.TextBox
    
    '''<summary>
    '''Button_TestPerson 控件。
    '''</summary>
    Friend WithEvents Button_TestPerson As Global.System.Windows.Controls.Button
    
    '''<summary>
    '''Label160 控件。
    '''</summary>
    Friend WithEvents Label160 As Global.System.Windows.Controls.Label
    
    '''<summary>
    '''Labe299 控件。
    '''</summary>
    Friend WithEvents Labe299 As Global.System.Windows.Controls.Label
    
    '''<summary>
    '''TextBox_TestPopedom1 控件。
    '''</summary>
    Friend WithEvents TextBox_TestPopedom1 As Global.System.Windows.Controls.TextBox
    
    '''<summary>
    '''Label161 控件。
    '''</summary>
    Friend WithEvents Label161 As Global.System.Windows.Controls.Label
    
    '''<summary>
    '''Labe2991 控件。
    '''</summary>
    Friend WithEvents Labe2991 As Global.System.Windows.Controls.Label
    
    '''<summary>
    '''TextBox_TestPopedom11 控件。
    '''</summary>
    Friend WithEvents TextBox_TestPopedom11 As Global.System.Windows.Controls.TextBox
    
    '''<summary>
    '''Label162 控件。
    '''</summary>
    Friend WithEvents Label162 As Global.System.Windows.Controls.Label
    
    '''<summary>
    '''Labe2992 控件。
    '''</summary>
    Friend WithEvents Labe2992 As Global.System.Windows.Controls.Label
    
    '''<summary>
    '''TextBox_TestPopedom12 控件。
    '''</summary>
    Friend WithEvents TextBox_TestPopedom12 As Global.System.Windows.Controls.TextBox
    
    '''<summary>
    '''Label163 控件。
    '''</summary>
    Friend WithEvents Label163 As Global.System.Windows.Controls.Label
    
    '''<summary>
    '''Labe2993 控件。
    '''</summary>
    Friend WithEvents Labe2993 As Global.System.Windows.Controls.Label
    
    '''<summary>
    '''TextBox_TestPopedom13 控件。
    '''</summary>
    Friend WithEvents TextBox_TestPopedom13 As Global.System.Windows.Controls.TextBox
    
    '''<summary>
    '''Label164 控件。
    '''</summary>
    Friend WithEvents Label164 As Global.System.Windows.Controls.Label
    
    '''<summary>
    '''Labe2994 控件。
    '''</summary>
    Friend WithEvents Labe2994 As Global.System.Windows.Controls.Label
    
    '''<summary>
    '''TextBox_TestPopedom131 控件。
    '''</summary>
    Friend WithEvents TextBox_TestPopedom131 As Global.System.Windows.Controls.TextBox
    
    '''<summary>
    '''WrapPanel271 控件。
    '''</summary>
    Friend WithEvents WrapPanel271 As Global.System.Windows.Controls.WrapPanel
    
    '''<summary>
    '''Label99 控件。
    '''</summary>
    Friend WithEvents Label99 As Global.System.Windows.Controls.Label
    
    '''<summary>
    '''Label100 控件。
    '''</summary>
    Friend WithEvents Label100 As Global.System.Windows.Controls.Label
    
    '''<summary>
    '''TextBox10 控件。
    '''</summary>
    Friend WithEvents TextBox10 As Global.System.Windows.Controls.TextBox
    
    '''<summary>
    '''Label165 控件。
    '''</summary>
    Friend WithEvents Label165 As Global.System.Windows.Controls.Label
    
    '''<summary>
    '''Labe2995 控件。
    '''</summary>
    Friend WithEvents Labe2995 As Global.System.Windows.Controls.Label
    
    '''<summary>
    '''TextBox_TestPopedom132 控件。
    '''</summary>
    Friend WithEvents TextBox_TestPopedom132 As Global.System.Windows.Controls.TextBox
    
    '''<summary>
    '''WrapPanel_FlowTime 控件。
    '''</summary>
    Friend WithEvents WrapPanel_FlowTime As Global.System.Windows.Controls.WrapPanel
    
    '''<summary>
    '''WrapPanel_Flow 控件。
    '''</summary>
    Friend WithEvents WrapPanel_Flow As Global.System.Windows.Controls.WrapPanel
    
    '''<summary>
    '''Label7 控件。
    '''</summary>
    Friend WithEvents Label7 As Global.System.Windows.Controls.Label
    
    '''<summary>
    '''TextBox_SubmitTime 控件。
    '''</summary>
    Friend WithEvents TextBox_SubmitTime As Global.System.Windows.Controls.TextBox
    
    '''<summary>
    '''Label13 控件。
    '''</summary>
    Friend WithEvents Label13 As Global.System.Windows.Controls.Label
    
    '''<summary>
    '''TextBox_CurrentStatusTag 控件。
    '''</summary>
    Friend WithEvents TextBox_CurrentStatusTag As Global.System.Windows.Controls.TextBox
    
    '''<summary>
    '''Label66 控件。
    '''</summary>
    Friend WithEvents Label66 As Global.System.Windows.Controls.Label
    
    '''<summary>
    '''TextBox_CurrentStatus 控件。
    '''</summary>
    Friend WithEvents TextBox_CurrentStatus As Global.System.Windows.Controls.TextBox
    
    '''<summary>
    '''Label67 控件。
    '''</summary>
    Friend WithEvents Label67 As Global.System.Windows.Controls.Label
    
    '''<summary>
    '''TextBox_Operator 控件。
    '''</summary>
    Friend WithEvents TextBox_Operator As Global.System.Windows.Controls.TextBox
    
    '''<summary>
    '''Label68 控件。
    '''</summary>
    Friend WithEvents Label68 As Global.System.Windows.Controls.Label
    
    '''<summary>
    '''TextBox_FlowName 控件。
    '''</summary>
    Friend WithEvents TextBox_FlowName As Global.System.Windows.Controls.TextBox
    
    '''<summary>
    '''Label69 控件。
    '''</summary>
    Friend WithEvents Label69 As Global.System.Windows.Controls.Label
    
    '''<summary>
    '''TextBox_TimeLimit 控件。
    '''</summary>
    Friend WithEvents TextBox_TimeLimit As Global.System.Windows.Controls.TextBox
    
    '''<summary>
    '''Label70 控件。
    '''</summary>
    Friend WithEvents Label70 As Global.System.Windows.Controls.Label
    
    '''<summary>
    '''TextBox_RemainingProgress 控件。
    '''</summary>
    Friend WithEvents TextBox_RemainingProgress As Global.System.Windows.Controls.TextBox
    
    '''<summary>
    '''Label80 控件。
    '''</summary>
    Friend WithEvents Label80 As Global.System.Windows.Controls.Label
    
    '''<summary>
    '''TextBox_ApprovalStateName 控件。
    '''</summary>
    Friend WithEvents TextBox_ApprovalStateName As Global.System.Windows.Controls.TextBox
    
    '''<summary>
    '''Border3 控件。
    '''</summary>
    Friend WithEvents Border3 As Global.System.Windows.Controls.Border
    
    '''<summary>
    '''Grid_BasinInfo_Right 控件。
    '''</summary>
    Friend WithEvents Grid_BasinInfo_Right As Global.System.Windows.Controls.Grid
    
    '''<summary>
    '''Border6 控件。
    '''</summary>
    Friend WithEvents Border6 As Global.System.Windows.Controls.Border
    
    '''<summary>
    '''Grid10 控件。
    '''</summary>
    Friend WithEvents Grid10 As Global.System.Windows.Controls.Grid
    
End Class
