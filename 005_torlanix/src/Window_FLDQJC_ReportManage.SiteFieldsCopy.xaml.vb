' Declares, as one part of the window's partial class, the Friend WithEvents fields that hold the
' WPF controls of a site-details form: address, vehicle, environment and protection settings,
' building measures, floor counts and GPS coordinates, plus a map button. Each field is a typed
' reference to a control, so other parts of the same class can read and set control values by
' these names. Because the fields are WithEvents, a handler in the class that names one in a
' Handles clause is attached when the field is assigned and detached when it is replaced. The
' class implements IComponentConnector, the WPF interface whose Connect method assigns named XAML
' elements to fields like these.
Imports System.Data.SqlClient
Imports FLGL_DBMS2014.ReportDBDataSetJKZTTableAdapters
Imports MapInfo
Imports C1.WPF.Excel
Imports System.Runtime.InteropServices.Marshal
Imports TXTextControl
Imports C1.WPF
Imports MapInfo.Geometry
Imports C1.WPF.Pdf


Partial Public Class Window_FLDQJC_ReportManage
    Inherits System.Windows.Window
    Implements System.Windows.Markup.IComponentConnector


    ''' <summary>
    ''' Friend scope makes these controls reachable from any code in the same assembly, not only
    ''' from this window; renaming a field breaks every such reference as well as the XAML name it
    ''' is bound to.
    ''' </summary>
    Friend WithEvents TextBox_SiteType As System.Windows.Controls.TextBox
    Friend WithEvents WrapPanel05 As System.Windows.Controls.WrapPanel
    Friend WithEvents Label15 As System.Windows.Controls.Label
    Friend WithEvents TextBox_Province As System.Windows.Controls.TextBox
    Friend WithEvents Label16 As System.Windows.Controls.Label
    Friend WithEvents TextBox_City As System.Windows.Controls.TextBox
    Friend WithEvents Label17 As System.Windows.Controls.Label
    Friend WithEvents TextBox_District As System.Windows.Controls.TextBox
    Friend WithEvents Label18 As System.Windows.Controls.Label
    Friend WithEvents TextBox_SiteAddress As System.Windows.Controls.TextBox
    Friend WithEvents WrapPanel_YGC1 As System.Windows.Controls.WrapPanel
    Friend WithEvents Label59 As System.Windows.Controls.Label
    Friend WithEvents TextBox_CarType As System.Windows.Controls.TextBox
    Friend WithEvents Label60 As System.Windows.Controls.Label
    Friend WithEvents TextBox_BrandType As System.Windows.Controls.TextBox
    Friend WithEvents Label61 As System.Windows.Controls.Label
    Friend WithEvents TextBox_ProductName As System.Windows.Controls.TextBox
    Friend WithEvents WrapPanel_YGC2 As System.Windows.Controls.WrapPanel
    Friend WithEvents Label62 As System.Windows.Controls.Label
    ''' <summary>
    ''' The registration date has two fields, a TextBox and a DatePicker, with names spelled
    ''' differently (Registry and Register); code that reads or writes this value must use the exact
    ''' names as declared.
    ''' </summary>
    Friend WithEvents TextBox_RegistryDate As System.Windows.Controls.TextBox
    Friend WithEvents DatePicker_RegisterDate As System.Windows.Controls.DatePicker
    Friend WithEvents Label63 As System.Windows.Controls.Label
    Friend WithEvents TextBox_VehicleCode As System.Windows.Controls.TextBox
    Friend WithEvents WrapPanel_YGC3 As System.Windows.Controls.WrapPanel
    Friend WithEvents Label64 As System.Windows.Controls.Label
    Friend WithEvents TextBox_FullyMass As System.Windows.Controls.TextBox
    Friend WithEvents Label65 As System.Windows.Controls.Label
    Friend WithEvents TextBox_GeneralMass As System.Windows.Controls.TextBox
    Friend WithEvents WrapPanel06 As System.Windows.Controls.WrapPanel
    Friend WithEvents Label19 As System.Windows.Controls.Label
    ''' <summary>
    ''' Environment, like the protection grade further down, is declared as both a TextBox and a
    ''' ComboBox, so two references exist for the same setting.
    ''' </summary>
    Friend WithEvents TextBox_Environment As System.Windows.Controls.TextBox
    Friend WithEvents ComboBox_Environment As System.Windows.Controls.ComboBox
    Friend WithEvents Label_LightningFrequency As System.Windows.Controls.Label
    Friend WithEvents TextBox_LightningFrequency As System.Windows.Controls.TextBox
    Friend WithEvents Label14 As System.Windows.Controls.Label
    Friend WithEvents TextBox_ProtectionGrade As System.Windows.Controls.TextBox
    Friend WithEvents ComboBox_ProtectionGrade As System.Windows.Controls.ComboBox
    Friend WithEvents Label27 As System.Windows.Controls.Label
    Friend WithEvents Label81 As System.Windows.Controls.Label
    Friend WithEvents TextBox_DetectionCycle As System.Windows.Controls.TextBox
    Friend WithEvents WrapPanel_JZW As System.Windows.Controls.WrapPanel
    Friend WithEvents Label53 As System.Windows.Controls.Label
    Friend WithEvents TextBox_Scale As System.Windows.Controls.TextBox
    Friend WithEvents Label1 As System.Windows.Controls.Label
    ''' <summary>
    ''' Label1 and TextBox1 carry no descriptive names, so their uses can only be found by searching
    ''' for these exact identifiers.
    ''' </summary>
    Friend WithEvents TextBox1 As System.Windows.Controls.TextBox
    Friend WithEvents WrapPanel_CQZ As System.Windows.Controls.WrapPanel
    Friend WithEvents Label54 As System.Windows.Controls.Label
    Friend WithEvents TextBox_TestNature1 As System.Windows.Controls.TextBox
    Friend WithEvents WrapPanel_CXS As System.Windows.Controls.WrapPanel
    Friend WithEvents Label55 As System.Windows.Controls.Label
    Friend WithEvents TextBox_TotalFloor As System.Windows.Controls.TextBox
    Friend WithEvents Label56 As System.Windows.Controls.Label
    Friend WithEvents TextBox_TheFloor As System.Windows.Controls.TextBox
    Friend WithEvents WrapPanel_TXJZ As System.Windows.Controls.WrapPanel
    Friend WithEvents Label57 As System.Windows.Controls.Label
    Friend WithEvents TextBox_JF_Scale As System.Windows.Controls.TextBox
    Friend WithEvents WrapPanel_YKGQ As System.Windows.Controls.WrapPanel
    Friend WithEvents Label58 As System.Windows.Controls.Label
    Friend WithEvents TextBox_SiteClass As System.Windows.Controls.TextBox
    Friend WithEvents WrapPanel07 As System.Windows.Controls.WrapPanel
    Friend WithEvents Label20 As System.Windows.Controls.Label
    Friend WithEvents Label85 As System.Windows.Controls.Label
    ''' <summary>
    ''' The GPS position is split across three TextBoxes with their own labels; TextBox.Text is a
    ''' String, so each coordinate must be parsed before any numeric use, and blank or malformed
    ''' text has to be handled there.
    ''' </summary>
    Friend WithEvents TextBox_SiteGPS_N As System.Windows.Controls.TextBox
    Friend WithEvents Label47 As System.Windows.Controls.Label
    Friend WithEvents Label21 As System.Windows.Controls.Label
    Friend WithEvents TextBox_SiteGPS_E As System.Windows.Controls.TextBox
    Friend WithEvents Label48 As System.Windows.Controls.Label
    Friend WithEvents Label22 As System.Windows.Controls.Label
    Friend WithEvents TextBox_SiteGPS_H As System.Windows.Controls.TextBox
    Friend WithEvents Label49 As System.Windows.Controls.Label
    ''' <summary>
    ''' Because Button_map is a WithEvents field, a Click handler written with Handles
    ''' Button_map.Click is wired to whichever Button instance this field holds.
    ''' </summary>
    Friend WithEvents Button_map As System.Windows.Controls.Button
End Class
