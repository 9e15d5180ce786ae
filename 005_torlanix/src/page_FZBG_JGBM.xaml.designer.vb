Option Strict On
Option Explicit On


Partial Public Class Page_FZBG_JGBM
    Inherits System.Windows.Controls.Page
    Implements System.Windows.Markup.IComponentConnector
    
    Friend WithEvents TextBox24 As System.Windows.Controls.TextBox
    
    Friend WithEvents WrapPanel15 As System.Windows.Controls.WrapPanel
    
    Friend WithEvents Label27 As System.Windows.Controls.Label
    
    Friend WithEvents TextBox26 As System.Windows.Controls.TextBox
    
    Friend WithEvents Label28 As System.Windows.Controls.Label
    
    Friend WithEvents TextBox27 As System.Windows.Controls.TextBox
    
    Friend WithEvents WrapPanel16 As System.Windows.Controls.WrapPanel
    
    Friend WithEvents Label29 As System.Windows.Controls.Label
    
    Friend WithEvents TextBox28 As System.Windows.Controls.TextBox
    
    Friend WithEvents Label32 As System.Windows.Controls.Label
    
    Friend WithEvents TextBox31 As System.Windows.Controls.TextBox
    
    Friend WithEvents WrapPanel17 As System.Windows.Controls.WrapPanel
    
    Friend WithEvents Label33 As System.Windows.Controls.Label
    
    Friend WithEvents TextBox32 As System.Windows.Controls.TextBox
    
    Friend WithEvents Label34 As System.Windows.Controls.Label
    
    Friend WithEvents TextBox33 As System.Windows.Controls.TextBox
    
    Friend WithEvents Grid1 As System.Windows.Controls.Grid
    
    Friend WithEvents ToolBar2 As System.Windows.Controls.ToolBar
    
    Friend WithEvents Button_Dep_First As System.Windows.Controls.Button
    
    Friend WithEvents imagen11 As System.Windows.Controls.Image
    
    Friend WithEvents Button_Dep_Previous As System.Windows.Controls.Button
    
    Friend WithEvents imagen12 As System.Windows.Controls.Image
    
    Friend WithEvents Border_Count1 As System.Windows.Controls.Border
    
    Friend WithEvents wrapPanel301 As System.Windows.Controls.WrapPanel
    
    Friend WithEvents TextBox_dep_dq As System.Windows.Controls.TextBox
    
    Friend WithEvents TextBlock_z As System.Windows.Controls.TextBlock
    
    Friend WithEvents Button_Dep_Next As System.Windows.Controls.Button
    
    Friend WithEvents imagen13 As System.Windows.Controls.Image
    
    Friend WithEvents Button_Dep_Last As System.Windows.Controls.Button
    
    Friend WithEvents imagen14 As System.Windows.Controls.Image
    
    Friend WithEvents Button_Dep_Add As System.Windows.Controls.Button
    
    Friend WithEvents Imagen15 As System.Windows.Controls.Image
    
    Friend WithEvents Button_Dep_edit As System.Windows.Controls.Button
    
    Friend WithEvents imagen16 As System.Windows.Controls.Image
    
    Friend WithEvents Button_Dep_Save As System.Windows.Controls.Button
    
    Friend WithEvents imagen17 As System.Windows.Controls.Image
    
    Friend WithEvents Button_Dep_cancel As System.Windows.Controls.Button
    
    Friend WithEvents imagen18 As System.Windows.Controls.Image
    
    Friend WithEvents Button_Dep_delete As System.Windows.Controls.Button
    
    Friend WithEvents imagen19 As System.Windows.Controls.Image
    
    Friend WithEvents Button_Dep_close As System.Windows.Controls.Button
    
    Friend WithEvents imagen20 As System.Windows.Controls.Image
    
    Friend WithEvents BasicInfo_DepartmentDataGrid As System.Windows.Controls.DataGrid
    
    Friend WithEvents DepartmentIDColumn As System.Windows.Controls.DataGridTextColumn
    
    Friend WithEvents UnitIDColumn As System.Windows.Controls.DataGridTextColumn
    
    Friend WithEvents UnitNameColumn As System.Windows.Controls.DataGridTextColumn
    
    Friend WithEvents DepartmentNameColumn As System.Windows.Controls.DataGridTextColumn
    
    Friend WithEvents DepartmentTypeColumn As System.Windows.Controls.DataGridTextColumn
    
    Friend WithEvents DepartmentLeadColumn As System.Windows.Controls.DataGridTextColumn
    
    Friend WithEvents DepartmentPeoplesColumn As System.Windows.Controls.DataGridTextColumn
    
    Friend WithEvents DepartmentNotesColumn As System.Windows.Controls.DataGridTextColumn
    
    Friend WithEvents WrapPanel8 As System.Windows.Controls.WrapPanel
    
    Friend WithEvents WrapPanel_Department As System.Windows.Controls.WrapPanel
    
    Friend WithEvents TextBox_DepartmentUnitname As System.Windows.Controls.TextBox
    
    Friend WithEvents TextBox_departmentname As System.Windows.Controls.TextBox
    
    Friend WithEvents TextBox_departmenttype As System.Windows.Controls.TextBox
    
    Friend WithEvents TextBox_departmentlead As System.Windows.Controls.TextBox
    
    Friend WithEvents TextBox_departmentpeoples As System.Windows.Controls.TextBox
    
    Friend WithEvents TextBox_Notes As System.Windows.Controls.TextBox
    
    Friend WithEvents CheckBox_True As System.Windows.Controls.CheckBox
    
    Friend WithEvents TextBox_GroupIdentification As System.Windows.Controls.TextBox
    
    Friend WithEvents TextBox_DepartmentID As System.Windows.Controls.TextBox
    
    Friend WithEvents TextBox_DepartmentUnitid As System.Windows.Controls.TextBox
    
    '''<summary>
    '''InitializeComponent
    '''</summary>
    <System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("PresentationBuildTasks", "4.0.0.0")>  _
    Public Sub InitializeComponent() Implements System.Windows.Markup.IComponentConnector.InitializeComponent
        If _contentLoaded Then
            Return
        End If
        _contentLoaded = true
        Dim resourceLocater As System.Uri = New System.Uri("/FLGL_DBMS2014;component/windows/page_fzbg_jgbm.xaml", System.UriKind.Relative)
        
        #ExternalSource("..\..\Windows\page_FZBG_JGBM.xaml",4)
        System.Windows.Application.LoadComponent(Me, resourceLocater)
        
        #End ExternalSource
    End Sub
End Class
