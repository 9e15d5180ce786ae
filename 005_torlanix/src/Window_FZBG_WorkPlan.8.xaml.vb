Imports System.Data.OleDb
Imports Microsoft.Win32
Imports System.Windows.Controls

Imports TXTextControl
Imports TXTextControl.DocumentServer.PDF
Imports C1.WPF.FlexGrid
Imports C1.WPF.C1Chart

Partial Public Class Window_FZBG_WorkPlan
    Inherits System.Windows.Window

    ''' <summary>
    ''' Any parameterless Sub matches this delegate type. Because it is nested in the window, code
    ''' outside the class must refer to it as Window_FZBG_WorkPlan.UpdateTimer.
    ''' </summary>
    Public Delegate Sub UpdateTimer()

    ''' <summary>
    ''' This is False for each new window instance. Being Private, only this class can change it,
    ''' but that includes code in its other partial parts.
    ''' </summary>
    Private _contentLoaded As Boolean

    Friend WithEvents Label7 As System.Windows.Controls.Label

    Friend WithEvents TextBox_CompletionStatus As System.Windows.Controls.TextBox

    Friend WithEvents Button1 As System.Windows.Controls.Button

    Friend WithEvents WrapPanel3 As System.Windows.Controls.WrapPanel

    Friend WithEvents Label1 As System.Windows.Controls.Label

    Friend WithEvents Slider_PlanProgress As System.Windows.Controls.Slider

    Friend WithEvents Label_Number As System.Windows.Controls.Label

    Friend WithEvents WrapPanel13 As System.Windows.Controls.WrapPanel

    Friend WithEvents Label9 As System.Windows.Controls.Label

    Friend WithEvents TextBox_CreateName As System.Windows.Controls.TextBox

    Friend WithEvents Label11 As System.Windows.Controls.Label

    Friend WithEvents TextBox_CreateTime As System.Windows.Controls.TextBox

    Friend WithEvents Label23 As System.Windows.Controls.Label

    Friend WithEvents TextBox1 As System.Windows.Controls.TextBox

    Friend WithEvents Label24 As System.Windows.Controls.Label

    Friend WithEvents TextBox_CreateUserID As System.Windows.Controls.TextBox

    Friend WithEvents WrapPanel12 As System.Windows.Controls.WrapPanel

    Friend WithEvents Label13 As System.Windows.Controls.Label

    Friend WithEvents TextBox9 As System.Windows.Controls.TextBox

    Friend WithEvents Button4 As System.Windows.Controls.Button

    Friend WithEvents WrapPanel9 As System.Windows.Controls.WrapPanel

    Friend WithEvents Label8 As System.Windows.Controls.Label

    Friend WithEvents RichTextBox_PlanContent As System.Windows.Controls.RichTextBox

    Friend WithEvents WrapPanel21 As System.Windows.Controls.WrapPanel

    Friend WithEvents Button_WPSave As System.Windows.Controls.Button

    Friend WithEvents Button_WPCancel As System.Windows.Controls.Button

    Friend WithEvents Grid2 As System.Windows.Controls.Grid

    Friend WithEvents WrapPanel_ToDoDataGrid As System.Windows.Controls.WrapPanel

    Friend WithEvents WrapPanel2 As System.Windows.Controls.WrapPanel

    Friend WithEvents Label25 As System.Windows.Controls.Label

    Friend WithEvents Label26 As System.Windows.Controls.Label

    Friend WithEvents Label27 As System.Windows.Controls.Label

    Friend WithEvents Button_Find As System.Windows.Controls.Button

    Friend WithEvents WrapPanel15 As System.Windows.Controls.WrapPanel

    Friend WithEvents WrapPanel16 As System.Windows.Controls.WrapPanel

    Friend WithEvents Button_NewAddWork As System.Windows.Controls.Button

    Friend WithEvents Button_modifyWork As System.Windows.Controls.Button

    Friend WithEvents Button_CarriedOut As System.Windows.Controls.Button

    Friend WithEvents Button_DeleteWork As System.Windows.Controls.Button

    Friend WithEvents Label31 As System.Windows.Controls.Label

    Friend WithEvents CheckBox1 As System.Windows.Controls.CheckBox

    Friend WithEvents TextBox_Time As System.Windows.Controls.TextBox

    Friend WithEvents Label32 As System.Windows.Controls.Label

    Friend WithEvents Button_Time As System.Windows.Controls.Button

    Friend WithEvents Grid3 As System.Windows.Controls.Grid

    Friend WithEvents WrapPanel17 As System.Windows.Controls.WrapPanel

    Friend WithEvents WrapPanel18 As System.Windows.Controls.WrapPanel

    Friend WithEvents WrapPanel19 As System.Windows.Controls.WrapPanel

    Friend WithEvents Button_WorkOK As System.Windows.Controls.Button

    Friend WithEvents Button_WorkCK As System.Windows.Controls.Button

    Friend WithEvents Grid4 As System.Windows.Controls.Grid

    Friend WithEvents WrapPanel_CarriedOut As System.Windows.Controls.WrapPanel

    Friend WithEvents WrapPanel22 As System.Windows.Controls.WrapPanel

    Friend WithEvents Label16 As System.Windows.Controls.Label

    Friend WithEvents Label_PlanTitle As System.Windows.Controls.Label

    Friend WithEvents WrapPanel26 As System.Windows.Controls.WrapPanel

End Class
