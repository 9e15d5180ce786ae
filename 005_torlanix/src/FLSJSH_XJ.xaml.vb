' Declares the controls of a WPF page as Friend WithEvents fields, so any code in the same
' assembly can read or replace them, and any method of this partial class that names one in a
' Handles clause receives that control's events. Each field stays Nothing until something assigns
' it. Assigning a new control to a field moves the Handles-bound handlers from the old instance to
' the new one. The fields mostly come in groups that share a suffix: a descriptively named Label,
' a numbered Label and a TextBox, with WrapPanel fields declared between some of the groups. A few
' groups add a second input for the same value: a ComboBox beside the UseFunction TextBox, a
' DatePicker beside each of the ItemStartDate, ItemEndDate and FillInDate TextBoxes, and a Button
' plus a second TextBox ending in ID beside the UseCategory TextBox. The last declared group, for
' UnitCAddress, has only its two Labels and no TextBox.
Partial Public Class Page_FLSJSH_XJ
    Inherits System.Windows.Controls.Page

    Friend WithEvents Label_UndergroundFloors As System.Windows.Controls.Label

    Friend WithEvents Label88 As System.Windows.Controls.Label

    Friend WithEvents TextBox_UndergroundFloors As System.Windows.Controls.TextBox

    Friend WithEvents Label_Rooms As System.Windows.Controls.Label

    Friend WithEvents Label68 As System.Windows.Controls.Label

    Friend WithEvents TextBox_Rooms As System.Windows.Controls.TextBox

    Friend WithEvents WrapPanel49 As System.Windows.Controls.WrapPanel

    Friend WithEvents Label_AllArea As System.Windows.Controls.Label

    Friend WithEvents Label44 As System.Windows.Controls.Label

    Friend WithEvents TextBox_AllArea As System.Windows.Controls.TextBox

    Friend WithEvents Label_AllBuiltArea As System.Windows.Controls.Label

    Friend WithEvents Label89 As System.Windows.Controls.Label

    Friend WithEvents TextBox_AllBuiltArea As System.Windows.Controls.TextBox

    Friend WithEvents Label_BlueprintNum As System.Windows.Controls.Label

    Friend WithEvents Label94 As System.Windows.Controls.Label

    Friend WithEvents TextBox_BlueprintNum As System.Windows.Controls.TextBox

    Friend WithEvents WrapPanel6 As System.Windows.Controls.WrapPanel

    Friend WithEvents Label_BuildNum As System.Windows.Controls.Label

    Friend WithEvents Label45 As System.Windows.Controls.Label

    Friend WithEvents TextBox_BuildNum As System.Windows.Controls.TextBox

    Friend WithEvents Label_BuildHight As System.Windows.Controls.Label

    Friend WithEvents Label95 As System.Windows.Controls.Label

    Friend WithEvents TextBox_BuildHight As System.Windows.Controls.TextBox

    Friend WithEvents WrapPanel70 As System.Windows.Controls.WrapPanel

    Friend WithEvents Label_UseFunction As System.Windows.Controls.Label

    Friend WithEvents Label46 As System.Windows.Controls.Label

    Friend WithEvents TextBox_UseFunction As System.Windows.Controls.TextBox

    Friend WithEvents ComboBox_UseFunction As System.Windows.Controls.ComboBox

    Friend WithEvents Label19 As System.Windows.Controls.Label

    Friend WithEvents Label96 As System.Windows.Controls.Label

    Friend WithEvents TextBox_UseCategory As System.Windows.Controls.TextBox

    Friend WithEvents Button_UseCategory As System.Windows.Controls.Button

    Friend WithEvents TextBox_UseCategoryID As System.Windows.Controls.TextBox

    Friend WithEvents WrapPanel7 As System.Windows.Controls.WrapPanel

    Friend WithEvents Label_ItemStartDate As System.Windows.Controls.Label

    Friend WithEvents Label47 As System.Windows.Controls.Label

    Friend WithEvents TextBox_ItemStartDate As System.Windows.Controls.TextBox

    Friend WithEvents DatePicker_ItemStartDate As System.Windows.Controls.DatePicker

    Friend WithEvents Label_ItemEndDate As System.Windows.Controls.Label

    Friend WithEvents Label97 As System.Windows.Controls.Label

    Friend WithEvents TextBox_ItemEndDate As System.Windows.Controls.TextBox

    Friend WithEvents DatePicker_ItemEndDate As System.Windows.Controls.DatePicker

    Friend WithEvents WrapPanel8 As System.Windows.Controls.WrapPanel

    Friend WithEvents Label_UnitApplication As System.Windows.Controls.Label

    Friend WithEvents Label48 As System.Windows.Controls.Label

    Friend WithEvents TextBox_UnitApplication As System.Windows.Controls.TextBox

    Friend WithEvents Label_FillInDate As System.Windows.Controls.Label

    Friend WithEvents Label49 As System.Windows.Controls.Label

    Friend WithEvents TextBox_FillInDate As System.Windows.Controls.TextBox

    Friend WithEvents DatePicker_FillInDate As System.Windows.Controls.DatePicker

    Friend WithEvents WrapPanel39 As System.Windows.Controls.WrapPanel

    Friend WithEvents Label_UnitAPName As System.Windows.Controls.Label

    Friend WithEvents Label50 As System.Windows.Controls.Label

    Friend WithEvents TextBox_UnitAPName As System.Windows.Controls.TextBox

    Friend WithEvents Label_UnitAPPhone As System.Windows.Controls.Label

    Friend WithEvents Label51 As System.Windows.Controls.Label

    Friend WithEvents TextBox_UnitAPPhone As System.Windows.Controls.TextBox

    Friend WithEvents Label_UnitAPMPhone As System.Windows.Controls.Label

    Friend WithEvents Label52 As System.Windows.Controls.Label

    Friend WithEvents TextBox_UnitAPMPhone As System.Windows.Controls.TextBox

    Friend WithEvents WrapPanel10 As System.Windows.Controls.WrapPanel

    Friend WithEvents Label_UnitConstruction As System.Windows.Controls.Label

    Friend WithEvents label34 As System.Windows.Controls.Label

    Friend WithEvents TextBox_UnitConstruction As System.Windows.Controls.TextBox

    Friend WithEvents WrapPanel31 As System.Windows.Controls.WrapPanel

    Friend WithEvents Label_UnitCAddress As System.Windows.Controls.Label

    Friend WithEvents Label53 As System.Windows.Controls.Label
End Class
