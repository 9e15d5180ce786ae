' Declares the WPF controls of a page as WithEvents fields, in one part of a partial class derived
' from Page. Because the class is Partial, these declarations merge with every other declaration
' of the same class into one type. A Handles clause anywhere in that type can therefore bind to
' these controls. Each field holds Nothing until a control is assigned to it, so any code that
' reads a field must run after that assignment.
Partial Public Class Page_FLSJSH_XJ
    Inherits System.Windows.Controls.Page

    ''' <summary>
    ''' Friend access lets any code in the same assembly read or replace these controls, not only
    ''' this page. Reading a field before it is assigned throws a NullReferenceException.
    ''' </summary>
    Friend WithEvents TextBox_Operator As System.Windows.Controls.TextBox

    Friend WithEvents Label15 As System.Windows.Controls.Label

    Friend WithEvents TextBox_FlowName As System.Windows.Controls.TextBox

    Friend WithEvents Label16 As System.Windows.Controls.Label

    Friend WithEvents TextBox_TimeLimit As System.Windows.Controls.TextBox

    Friend WithEvents Label17 As System.Windows.Controls.Label

    Friend WithEvents TextBox_RemainingProgress As System.Windows.Controls.TextBox

    Friend WithEvents Label8 As System.Windows.Controls.Label

    Friend WithEvents TextBox_ApprovalStateName As System.Windows.Controls.TextBox

    ''' <summary>
    ''' This field holds a WrapPanel, which flows its children left to right and wraps them onto new
    ''' lines. The operator, start time, stop time and computer boxes below are declared as separate
    ''' fields, so code can reach them directly without going through the panel.
    ''' </summary>
    Friend WithEvents WrapPanel_ItemDataAddnew As System.Windows.Controls.WrapPanel

    Friend WithEvents Label_DataAddnew_Operator As System.Windows.Controls.Label

    Friend WithEvents TextBox_DataAddnew_Operator As System.Windows.Controls.TextBox

    Friend WithEvents Label_DataAddnew_StartTime As System.Windows.Controls.Label

    Friend WithEvents TextBox_DataAddnew_StartTime As System.Windows.Controls.TextBox

    Friend WithEvents Label_DataAddnew_StopTime As System.Windows.Controls.Label

    Friend WithEvents TextBox_DataAddnew_StopTime As System.Windows.Controls.TextBox

    Friend WithEvents Label_DataAddnew_Computer As System.Windows.Controls.Label

    Friend WithEvents TextBox_DataAddnew_Computer As System.Windows.Controls.TextBox

    Friend WithEvents WrapPanel34 As System.Windows.Controls.WrapPanel

    ''' <summary>
    ''' Each button declared WithEvents can have its Click handler attached through a Handles
    ''' clause. Assigning a new button to the field detaches handlers from the old button and
    ''' attaches them to the new one.
    ''' </summary>
    Friend WithEvents Button_PrintHZ As System.Windows.Controls.Button

    Friend WithEvents Button_GeneralComments As System.Windows.Controls.Button

    Friend WithEvents Button5 As System.Windows.Controls.Button

    Friend WithEvents Button1 As System.Windows.Controls.Button

    Friend WithEvents Button_UpData As System.Windows.Controls.Button

    Friend WithEvents Button_AdditionalMaterial As System.Windows.Controls.Button

    Friend WithEvents Button_Comments As System.Windows.Controls.Button

    Friend WithEvents wrapPanel_ItemMenu As System.Windows.Controls.WrapPanel

    ''' <summary>
    ''' Each navigation and editing button is followed by an Image field. The Image fields are
    ''' WithEvents too, so they can also raise events such as mouse clicks to handlers.
    ''' </summary>
    Friend WithEvents Button_First As System.Windows.Controls.Button

    Friend WithEvents image1 As System.Windows.Controls.Image

    Friend WithEvents Button_Previous As System.Windows.Controls.Button

    Friend WithEvents image2 As System.Windows.Controls.Image

    Friend WithEvents Border_Count As System.Windows.Controls.Border

    Friend WithEvents WrapPanel81 As System.Windows.Controls.WrapPanel

    ''' <summary>
    ''' TextBox_dq accepts keyboard input, while TextBlock2 and TextBlock_zong only display text.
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

    Friend WithEvents Button_Edit As System.Windows.Controls.Button

    Friend WithEvents image6 As System.Windows.Controls.Image

    Friend WithEvents Button_Save As System.Windows.Controls.Button

    Friend WithEvents image7 As System.Windows.Controls.Image

    Friend WithEvents Button_Cancel As System.Windows.Controls.Button

    Friend WithEvents image8 As System.Windows.Controls.Image

    Friend WithEvents Button_Dele As System.Windows.Controls.Button

    Friend WithEvents image9 As System.Windows.Controls.Image

    Friend WithEvents Button_Copy As System.Windows.Controls.Button

    Friend WithEvents image10 As System.Windows.Controls.Image

    Friend WithEvents Button_Report_XCJL As System.Windows.Controls.Button

    Friend WithEvents image11 As System.Windows.Controls.Image

    Friend WithEvents Button_Find As System.Windows.Controls.Button

    Friend WithEvents image12 As System.Windows.Controls.Image

    Friend WithEvents Button_SQB As System.Windows.Controls.Button

    Friend WithEvents image13 As System.Windows.Controls.Image

    Friend WithEvents Button_Exit As System.Windows.Controls.Button

    Friend WithEvents image14 As System.Windows.Controls.Image

    Friend WithEvents Label_SJSH As System.Windows.Controls.Label

    Friend WithEvents Border2 As System.Windows.Controls.Border

    ''' <summary>
    ''' Unlike the WrapPanel fields, this Grid places its children by row and column.
    ''' </summary>
    Friend WithEvents Grid_ItemRight As System.Windows.Controls.Grid

End Class
