Imports System.Drawing.Printing
Imports Microsoft.Win32
Imports System.Data.SqlClient
Imports System.Data.OleDb
Imports C1.C1Excel
Imports System.Windows
Imports System.Windows.Controls
Imports C1.WPF.FlexGrid
Imports C1.WPF.DataGrid
Imports TX.Framework.WPF.Controls
Imports TX.Framework.WPF.Services
Imports TXTextControl
Imports System.Drawing
Imports TXTextControl.Web
Imports C1.WPF.FlexGrid.Cells
Imports TX.Framework.WPF.Documents
Imports TX.Framework.WPF.Helpers
Imports C1.WPF
Imports System.Windows.Threading
Imports System.Security.Cryptography
Imports System.Security.Cryptography.X509Certificates


Partial Public Class Page_FLDQJC_UnitsFile
   Inherits System.Windows.Controls.Page
    Implements System.Windows.Markup.IComponentConnector
    
    #Region "自动生成代码"
    
    '''<summary>
    '''Label84 name字段。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Friend WithEvents Label84 As System.Windows.Controls.Label
    
    '''<summary>
    '''TextBox25 name字段。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Friend WithEvents TextBox25 As System.Windows.Controls.TextBox
    
    '''<summary>
    '''WrapPanel_Branch06 name字段。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Friend WithEvents WrapPanel_Branch06 As System.Windows.Controls.WrapPanel
    
    '''<summary>
    '''Label5552 name字段。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Friend WithEvents Label5552 As System.Windows.Controls.Label
    
    '''<summary>
    '''Label162 name字段。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Friend WithEvents Label162 As System.Windows.Controls.Label
    
    '''<summary>
    '''Label59 name字段。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Friend WithEvents Label59 As System.Windows.Controls.Label
    
    '''<summary>
    '''TextBox_brCreatetime name字段。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Friend WithEvents TextBox_brCreatetime As System.Windows.Controls.TextBox
    
    '''<summary>
    '''Label87 name字段。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Friend WithEvents Label87 As System.Windows.Controls.Label
    
    '''<summary>
    '''DatePicker_BRClosingTime name字段。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Friend WithEvents DatePicker_BRClosingTime As System.Windows.Controls.DatePicker
    
    '''<summary>
    '''WrapPanel_Branch06_1 name字段。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Friend WithEvents WrapPanel_Branch06_1 As System.Windows.Controls.WrapPanel
    
    '''<summary>
    '''Label159 name字段。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Friend WithEvents Label159 As System.Windows.Controls.Label
    
    '''<summary>
    '''WrapPanel_Branch07 name字段。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Friend WithEvents WrapPanel_Branch07 As System.Windows.Controls.WrapPanel
    
    '''<summary>
    '''Label88 name字段。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Friend WithEvents Label88 As System.Windows.Controls.Label
    
    '''<summary>
    '''TextBox29 name字段。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Friend WithEvents TextBox29 As System.Windows.Controls.TextBox
    
    '''<summary>
    '''WrapPanel_Branch08 name字段。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Friend WithEvents WrapPanel_Branch08 As System.Windows.Controls.WrapPanel
    
    '''<summary>
    '''Label89 name字段。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Friend WithEvents Label89 As System.Windows.Controls.Label
    
    '''<summary>
    '''TextBox30 name字段。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Friend WithEvents TextBox30 As System.Windows.Controls.TextBox
    
    '''<summary>
    '''Label90 name字段。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Friend WithEvents Label90 As System.Windows.Controls.Label
    
    '''<summary>
    '''TextBox31 name字段。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Friend WithEvents TextBox31 As System.Windows.Controls.TextBox
    
    '''<summary>
    '''WrapPanel_Branch09 name字段。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Friend WithEvents WrapPanel_Branch09 As System.Windows.Controls.WrapPanel
    
    '''<summary>
    '''Label91 name字段。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Friend WithEvents Label91 As System.Windows.Controls.Label
    
    '''<summary>
    '''Label146 name字段。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Friend WithEvents Label146 As System.Windows.Controls.Label
    
    '''<summary>
    '''Label92 name字段。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Friend WithEvents Label92 As System.Windows.Controls.Label
    
    '''<summary>
    '''Label147 name字段。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Friend WithEvents Label147 As System.Windows.Controls.Label
    
    '''<summary>
    '''Label93 name字段。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Friend WithEvents Label93 As System.Windows.Controls.Label
    
    '''<summary>
    '''Label150 name字段。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Friend WithEvents Label150 As System.Windows.Controls.Label
    
    '''<summary>
    '''Label94 name字段。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Friend WithEvents Label94 As System.Windows.Controls.Label
    
    '''<summary>
    '''Label148 name字段。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Friend WithEvents Label148 As System.Windows.Controls.Label
    
    '''<summary>
    '''WrapPanel_Branch10 name字段。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Friend WithEvents WrapPanel_Branch10 As System.Windows.Controls.WrapPanel
    
    '''<summary>
    '''Label95 name字段。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Friend WithEvents Label95 As System.Windows.Controls.Label
    
    '''<summary>
    '''Label96 name字段。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Friend WithEvents Label96 As System.Windows.Controls.Label
    
    '''<summary>
    '''Label97 name字段。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Friend WithEvents Label97 As System.Windows.Controls.Label
    
    '''<summary>
    '''Label99 name字段。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Friend WithEvents Label99 As System.Windows.Controls.Label
    
    '''<summary>
    '''Label98 name字段。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Friend WithEvents Label98 As System.Windows.Controls.Label
    
    '''<summary>
    '''Label145 name字段。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Friend WithEvents Label145 As System.Windows.Controls.Label
    
    '''<summary>
    '''Label100 name字段。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Friend WithEvents Label100 As System.Windows.Controls.Label
    
    '''<summary>
    '''Label149 name字段。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Friend WithEvents Label149 As System.Windows.Controls.Label
    
    '''<summary>
    '''WrapPanel_Branch11 name字段。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Friend WithEvents WrapPanel_Branch11 As System.Windows.Controls.WrapPanel
    
    '''<summary>
    '''Label101 name字段。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Friend WithEvents Label101 As System.Windows.Controls.Label
    
    '''<summary>
    '''TextBox39 name字段。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Friend WithEvents TextBox39 As System.Windows.Controls.TextBox
    
    '''<summary>
    '''WrapPanel_Branch12 name字段。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Friend WithEvents WrapPanel_Branch12 As System.Windows.Controls.WrapPanel
    
    '''<summary>
    '''Label102 name字段。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Friend WithEvents Label102 As System.Windows.Controls.Label
    
    '''<summary>
    '''TextBox_SiteNumbers name字段。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Friend WithEvents TextBox_SiteNumbers As System.Windows.Controls.TextBox
    
    '''<summary>
    '''Label103 name字段。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Friend WithEvents Label103 As System.Windows.Controls.Label
    
    '''<summary>
    '''Label177 name字段。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Friend WithEvents Label177 As System.Windows.Controls.Label
    
    '''<summary>
    '''Button_BRDepartment name字段。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Friend WithEvents Button_BRDepartment As System.Windows.Controls.Button
    
    '''<summary>
    '''ToolBar2 name字段。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Friend WithEvents ToolBar2 As System.Windows.Controls.ToolBar
    
    '''<summary>
    '''BR_button_first name字段。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Friend WithEvents BR_button_first As System.Windows.Controls.Button
    
    '''<summary>
    '''imagen14 name字段。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Friend WithEvents imagen14 As System.Windows.Controls.Image
    
    '''<summary>
    '''BR_Button_previous name字段。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Friend WithEvents BR_Button_previous As System.Windows.Controls.Button
    
    '''<summary>
    '''imagen15 name字段。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Friend WithEvents imagen15 As System.Windows.Controls.Image
    
    '''<summary>
    '''Border_Count1 name字段。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Friend WithEvents Border_Count1 As System.Windows.Controls.Border
    
    '''<summary>
    '''wrapPanel301 name字段。
    '''</summary>
    '''<remarks>
    '''自动生成的字段。
    '''要进行修改，请将字段声明从设计器文件移到代码隐藏文件。
    '''</remarks>
    Friend WithEvents wrapPanel301 As System.Windows.Controls.WrapPanel
    
    #End Region
End Class
