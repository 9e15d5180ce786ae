' Declares the WPF controls of this page's form as fields: wrap panels, labels, text boxes, a
' combo box, a date picker and two buttons. Each field is Friend WithEvents, so any code in the
' same assembly can reach it, and methods in the partial class can handle its events through
' Handles clauses. None of the fields is assigned in these declarations, so each one is Nothing
' until something sets it.
Imports torlanix.DBSource
Imports C1.WPF
Imports C1.WPF.FlexGrid
Imports System.Data.SqlClient

Partial Public Class Page_FZBG_JGBM
    Inherits System.Windows.Controls.Page

    ''' <summary>
    ''' In VB a WithEvents field is compiled into a property. Assigning a new control to it detaches
    ''' any Handles-bound methods from the old control and attaches them to the new one, so
    ''' replacing a control keeps its handlers.
    ''' </summary>
    Friend WithEvents WrapPanel2 As System.Windows.Controls.WrapPanel
    Friend WithEvents Label8 As System.Windows.Controls.Label
    Friend WithEvents TextBox_unitname As System.Windows.Controls.TextBox
    Friend WithEvents Label2 As System.Windows.Controls.Label
    Friend WithEvents TextBox_code As System.Windows.Controls.TextBox
    ''' <summary>
    ''' TextBox_unitid is declared here like the other text boxes. Its Text property is a String, so
    ''' any numeric use must parse it.
    ''' </summary>
    Friend WithEvents TextBox_unitid As System.Windows.Controls.TextBox
    Friend WithEvents WrapPanel4 As System.Windows.Controls.WrapPanel
    Friend WithEvents Label5 As System.Windows.Controls.Label
    Friend WithEvents TextBox4 As System.Windows.Controls.TextBox
    Friend WithEvents Label6 As System.Windows.Controls.Label
    Friend WithEvents TextBox6 As System.Windows.Controls.TextBox
    Friend WithEvents WrapPanel14 As System.Windows.Controls.WrapPanel
    Friend WithEvents Label7 As System.Windows.Controls.Label
    Friend WithEvents TextBox7 As System.Windows.Controls.TextBox
    Friend WithEvents Label11 As System.Windows.Controls.Label
    Friend WithEvents TextBox10 As System.Windows.Controls.TextBox
    ''' <summary>
    ''' DatePicker1 is the only date control in this list. Its SelectedDate is a nullable DateTime,
    ''' so code reading it must handle the case where no date has been picked.
    ''' </summary>
    Friend WithEvents DatePicker1 As System.Windows.Controls.DatePicker
    Friend WithEvents WrapPanel13 As System.Windows.Controls.WrapPanel
    Friend WithEvents Label15 As System.Windows.Controls.Label
    Friend WithEvents TextBox1 As System.Windows.Controls.TextBox
    Friend WithEvents Label18 As System.Windows.Controls.Label
    Friend WithEvents TextBox2 As System.Windows.Controls.TextBox
    Friend WithEvents WrapPanel5 As System.Windows.Controls.WrapPanel
    Friend WithEvents Label9 As System.Windows.Controls.Label
    Friend WithEvents TextBox_unitnature As System.Windows.Controls.TextBox
    ''' <summary>
    ''' ComboBox_unitnature is the only combo box declared here. Its SelectedItem is Nothing until a
    ''' choice is made, so reads must allow for that.
    ''' </summary>
    Friend WithEvents ComboBox_unitnature As System.Windows.Controls.ComboBox
    Friend WithEvents Label14 As System.Windows.Controls.Label
    Friend WithEvents TextBox13 As System.Windows.Controls.TextBox
    Friend WithEvents WrapPanel9 As System.Windows.Controls.WrapPanel
    Friend WithEvents Label17 As System.Windows.Controls.Label
    Friend WithEvents TextBox16 As System.Windows.Controls.TextBox
    Friend WithEvents Label16 As System.Windows.Controls.Label
    Friend WithEvents TextBox15 As System.Windows.Controls.TextBox
    Friend WithEvents WrapPanel6 As System.Windows.Controls.WrapPanel
    Friend WithEvents Label10 As System.Windows.Controls.Label
    Friend WithEvents TextBox9 As System.Windows.Controls.TextBox
    Friend WithEvents WrapPanel7 As System.Windows.Controls.WrapPanel
    Friend WithEvents Label12 As System.Windows.Controls.Label
    Friend WithEvents TextBox11 As System.Windows.Controls.TextBox
    Friend WithEvents Label13 As System.Windows.Controls.Label
    Friend WithEvents TextBox12 As System.Windows.Controls.TextBox
    Friend WithEvents WrapPanel3 As System.Windows.Controls.WrapPanel
    Friend WithEvents Label3 As System.Windows.Controls.Label
    Friend WithEvents TextBox_pro As System.Windows.Controls.TextBox
    Friend WithEvents Label4 As System.Windows.Controls.Label
    Friend WithEvents TextBox_city As System.Windows.Controls.TextBox
    Friend WithEvents Label30 As System.Windows.Controls.Label
    Friend WithEvents TextBox_dis As System.Windows.Controls.TextBox
    ''' <summary>
    ''' Button_Pro is one of the two buttons declared here. A method marked Handles Button_Pro.Click
    ''' runs once for each click.
    ''' </summary>
    Friend WithEvents Button_Pro As System.Windows.Controls.Button
    Friend WithEvents Label31 As System.Windows.Controls.Label
    Friend WithEvents TextBox30 As System.Windows.Controls.TextBox
    Friend WithEvents Label35 As System.Windows.Controls.Label
    ''' <summary>
    ''' TextBox_gpsn, TextBox_gpse and TextBox_gpsh are each declared after a label. Their contents
    ''' are plain strings with no numeric check at this level.
    ''' </summary>
    Friend WithEvents TextBox_gpsn As System.Windows.Controls.TextBox
    Friend WithEvents Label36 As System.Windows.Controls.Label
    Friend WithEvents Label37 As System.Windows.Controls.Label
    Friend WithEvents TextBox_gpse As System.Windows.Controls.TextBox
    Friend WithEvents Label38 As System.Windows.Controls.Label
    Friend WithEvents Label39 As System.Windows.Controls.Label
    Friend WithEvents TextBox_gpsh As System.Windows.Controls.TextBox
    Friend WithEvents Label40 As System.Windows.Controls.Label
    ''' <summary>
    ''' Button_map is the second button. Like Button_Pro, it raises Click through WithEvents wiring.
    ''' </summary>
    Friend WithEvents Button_map As System.Windows.Controls.Button
    Friend WithEvents WrapPanel10 As System.Windows.Controls.WrapPanel
    Friend WithEvents Label19 As System.Windows.Controls.Label
    Friend WithEvents TextBox18 As System.Windows.Controls.TextBox
    Friend WithEvents Label21 As System.Windows.Controls.Label
    Friend WithEvents TextBox20 As System.Windows.Controls.TextBox
    Friend WithEvents WrapPanel11 As System.Windows.Controls.WrapPanel
    Friend WithEvents Label22 As System.Windows.Controls.Label
    Friend WithEvents TextBox21 As System.Windows.Controls.TextBox
    Friend WithEvents Label24 As System.Windows.Controls.Label
    Friend WithEvents TextBox23 As System.Windows.Controls.TextBox
    Friend WithEvents WrapPanel12 As System.Windows.Controls.WrapPanel
    Friend WithEvents Label23 As System.Windows.Controls.Label
    Friend WithEvents TextBox22 As System.Windows.Controls.TextBox
    ''' <summary>
    ''' Label25 closes the list with no text box declared after it.
    ''' </summary>
    Friend WithEvents Label25 As System.Windows.Controls.Label
End Class
