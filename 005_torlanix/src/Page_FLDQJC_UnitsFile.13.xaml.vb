Partial Public Class Page_FLDQJC_UnitsFile
    Inherits System.Windows.Controls.Page

    ''' <summary>
    ''' Every control is a Friend WithEvents field, so any Handles clause naming it is wired to
    ''' whatever instance the field holds. Assigning a new control here moves those handlers to it.
    ''' Assigning Nothing detaches them.
    ''' </summary>
    Friend WithEvents button_Find As System.Windows.Controls.Button

    Friend WithEvents imagen10 As System.Windows.Controls.Image

    Friend WithEvents button_SYNC_IndustryType As System.Windows.Controls.Button

    Friend WithEvents imagen11 As System.Windows.Controls.Image

    Friend WithEvents button_Log As System.Windows.Controls.Button

    Friend WithEvents imagen12 As System.Windows.Controls.Image

    Friend WithEvents button_UnitsDC As System.Windows.Controls.Button

    Friend WithEvents imagen13 As System.Windows.Controls.Image

    Friend WithEvents Label_UnitsFile As System.Windows.Controls.Label

    Friend WithEvents Grid_Branch As System.Windows.Controls.Grid

    Friend WithEvents Border_Branch As System.Windows.Controls.Border

    Friend WithEvents ScrollViewer_Branch As System.Windows.Controls.ScrollViewer

    Friend WithEvents WrapPanel_Branch01 As System.Windows.Controls.WrapPanel

    Friend WithEvents Label66 As System.Windows.Controls.Label

    Friend WithEvents Label_BRUnitname As System.Windows.Controls.Label

    Friend WithEvents Label68 As System.Windows.Controls.Label

    Friend WithEvents Label69 As System.Windows.Controls.Label

    Friend WithEvents TextBox_BranchDetectionCode As System.Windows.Controls.TextBox

    Friend WithEvents TextBox_BranchDetection As System.Windows.Controls.TextBox

    Friend WithEvents TextBox_BranchEntryPersonnel As System.Windows.Controls.TextBox

    Friend WithEvents WrapPanel_Branch02 As System.Windows.Controls.WrapPanel

    Friend WithEvents Border8 As System.Windows.Controls.Border

    Friend WithEvents WrapPanel_Branch03 As System.Windows.Controls.WrapPanel

    Friend WithEvents Label70 As System.Windows.Controls.Label

    Friend WithEvents Label71 As System.Windows.Controls.Label

    Friend WithEvents TextBox_BranchTypeID As System.Windows.Controls.TextBox

    Friend WithEvents TextBox_BRUnitID As System.Windows.Controls.TextBox

    Friend WithEvents WrapPanel2 As System.Windows.Controls.WrapPanel

    Friend WithEvents TextBox9 As System.Windows.Controls.TextBox

    Friend WithEvents TextBox16 As System.Windows.Controls.TextBox

    Friend WithEvents Label72 As System.Windows.Controls.Label

    Friend WithEvents Label62 As System.Windows.Controls.Label

    Friend WithEvents Label85 As System.Windows.Controls.Label

    Friend WithEvents TextBox_BRBuildDate As System.Windows.Controls.TextBox

    ''' <summary>
    ''' The build date has two separate controls, this DatePicker and TextBox_BRBuildDate. Each
    ''' holds its own value.
    ''' </summary>
    Friend WithEvents DatePicker_BRBuildDate As System.Windows.Controls.DatePicker

    Friend WithEvents WrapPanel_Branch04 As System.Windows.Controls.WrapPanel

    Friend WithEvents Label73 As System.Windows.Controls.Label

    Friend WithEvents Label74 As System.Windows.Controls.Label

    Friend WithEvents Label75 As System.Windows.Controls.Label

    Friend WithEvents Label76 As System.Windows.Controls.Label

    Friend WithEvents Label77 As System.Windows.Controls.Label

    Friend WithEvents TextBox21 As System.Windows.Controls.TextBox

    Friend WithEvents WrapPanel_Branch05 As System.Windows.Controls.WrapPanel

    Friend WithEvents Label78 As System.Windows.Controls.Label

    Friend WithEvents Label144 As System.Windows.Controls.Label

    Friend WithEvents Label79 As System.Windows.Controls.Label

    Friend WithEvents Label80 As System.Windows.Controls.Label

    Friend WithEvents Label81 As System.Windows.Controls.Label

    Friend WithEvents Label82 As System.Windows.Controls.Label

    Friend WithEvents Label83 As System.Windows.Controls.Label

    Friend WithEvents Button_BranchMap As System.Windows.Controls.Button

End Class
