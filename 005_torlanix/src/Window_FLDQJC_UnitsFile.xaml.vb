Imports System.Windows
Imports System.Windows.Controls
Imports Microsoft.Win32

Imports C1.WPF
Imports C1.C1Excel

Imports TXTextControl
Imports System.ServiceModel
Imports System.Data.SqlClient


Partial Public Class Window_FLDQJC_UnitsFile_SiteSelected
    Inherits System.Windows.Window

    ''' <summary>
    ''' This part of the partial class only declares the dialog's controls. Each is a Friend
    ''' WithEvents field, so code anywhere in the same assembly can reach it. A Handles clause that
    ''' names a field follows whatever control is assigned to it: assigning a new control moves
    ''' those handlers off the old instance and onto the new one. Renaming a field breaks every
    ''' Handles clause that still uses the old name.
    ''' </summary>
    Friend WithEvents TextBox_ProtectionGrade As System.Windows.Controls.TextBox

    ''' <summary>
    ''' WrapPanel12 places its children in a row and wraps them to a new line when the width runs
    ''' out. Setting its Visibility to Collapsed hides every child it holds and gives up their
    ''' space.
    ''' </summary>
    Friend WithEvents WrapPanel12 As System.Windows.Controls.WrapPanel

    Friend WithEvents Label11 As System.Windows.Controls.Label

    ''' <summary>
    ''' TextBox_BrContactPerson, like every TextBox field here, gives its value only as a String
    ''' through Text. There is no format or range check, so reading code must handle whatever the
    ''' user typed.
    ''' </summary>
    Friend WithEvents TextBox_BrContactPerson As System.Windows.Controls.TextBox

    Friend WithEvents Label27 As System.Windows.Controls.Label

    ''' <summary>
    ''' TextBox_BrContactPerson_TEL and TextBox_BrContactPerson_TEL1 are two distinct controls, so a
    ''' value typed into one does not appear in the other.
    ''' </summary>
    Friend WithEvents TextBox_BrContactPerson_TEL As System.Windows.Controls.TextBox

    Friend WithEvents Label28 As System.Windows.Controls.Label

    Friend WithEvents TextBox_BrContactPerson_TEL1 As System.Windows.Controls.TextBox

    Friend WithEvents WrapPanel13 As System.Windows.Controls.WrapPanel

    Friend WithEvents Label12 As System.Windows.Controls.Label

    Friend WithEvents TextBox_BrSafetyOfficer As System.Windows.Controls.TextBox

    Friend WithEvents Label30 As System.Windows.Controls.Label

    Friend WithEvents TextBox_BrSafetyOfficer_Tel As System.Windows.Controls.TextBox

    Friend WithEvents Label31 As System.Windows.Controls.Label

    Friend WithEvents TextBox_BrSafetyOfficer_Tel1 As System.Windows.Controls.TextBox

    ''' <summary>
    ''' WrapPanel_JZW and the other WrapPanel_ fields below each wrap one small group. Code can show
    ''' or hide the whole group through the panel's Visibility without touching each child.
    ''' </summary>
    Friend WithEvents WrapPanel_JZW As System.Windows.Controls.WrapPanel

    Friend WithEvents Label53 As System.Windows.Controls.Label

    Friend WithEvents TextBox_Scale As System.Windows.Controls.TextBox

    Friend WithEvents WrapPanel_CQZ As System.Windows.Controls.WrapPanel

    Friend WithEvents Label54 As System.Windows.Controls.Label

    Friend WithEvents TextBox_TestNature As System.Windows.Controls.TextBox

    Friend WithEvents WrapPanel_XXXT1 As System.Windows.Controls.WrapPanel

    Friend WithEvents Label55 As System.Windows.Controls.Label

    ''' <summary>
    ''' TextBox_TotalFloor is a TextBox, not a numeric control. Comparing it with TextBox_TheFloor
    ''' needs both strings converted first and must allow for text that does not parse.
    ''' </summary>
    Friend WithEvents TextBox_TotalFloor As System.Windows.Controls.TextBox

    Friend WithEvents Label56 As System.Windows.Controls.Label

    Friend WithEvents TextBox_TheFloor As System.Windows.Controls.TextBox

    Friend WithEvents WrapPanel_XXXT2 As System.Windows.Controls.WrapPanel

    Friend WithEvents Label57 As System.Windows.Controls.Label

    Friend WithEvents TextBox_JF_Scale As System.Windows.Controls.TextBox

    Friend WithEvents WrapPanel_YKGQ As System.Windows.Controls.WrapPanel

    Friend WithEvents Label58 As System.Windows.Controls.Label

    Friend WithEvents TextBox_SiteClass As System.Windows.Controls.TextBox

    Friend WithEvents WrapPanel_YGC1 As System.Windows.Controls.WrapPanel

    Friend WithEvents Label59 As System.Windows.Controls.Label

    Friend WithEvents TextBox_CarType As System.Windows.Controls.TextBox

    Friend WithEvents WrapPanel_YGC2 As System.Windows.Controls.WrapPanel

    Friend WithEvents Label60 As System.Windows.Controls.Label

    Friend WithEvents TextBox_BrandType As System.Windows.Controls.TextBox

    Friend WithEvents WrapPanel_YGC3 As System.Windows.Controls.WrapPanel

    Friend WithEvents Label61 As System.Windows.Controls.Label

    Friend WithEvents TextBox_ProductName As System.Windows.Controls.TextBox

    Friend WithEvents WrapPanel_YGC4 As System.Windows.Controls.WrapPanel

    Friend WithEvents Label62 As System.Windows.Controls.Label

    ''' <summary>
    ''' TextBox_RegistryDate holds its value as free text, as do TextBox_CreatTime and
    ''' TextBox_TestDate. Turning any of them into a date is left to reading code, which must cope
    ''' with empty or malformed input.
    ''' </summary>
    Friend WithEvents TextBox_RegistryDate As System.Windows.Controls.TextBox

    Friend WithEvents WrapPanel_YGC5 As System.Windows.Controls.WrapPanel

    Friend WithEvents Label63 As System.Windows.Controls.Label

    Friend WithEvents TextBox_VehicleCode As System.Windows.Controls.TextBox

    Friend WithEvents WrapPanel_YGC6 As System.Windows.Controls.WrapPanel

    Friend WithEvents Label64 As System.Windows.Controls.Label

    ''' <summary>
    ''' TextBox_FullyMass and TextBox_GeneralMass are separate text fields, and these controls
    ''' enforce no relation between the two numbers.
    ''' </summary>
    Friend WithEvents TextBox_FullyMass As System.Windows.Controls.TextBox

    Friend WithEvents Label65 As System.Windows.Controls.Label

    Friend WithEvents TextBox_GeneralMass As System.Windows.Controls.TextBox

    Friend WithEvents WrapPanel15 As System.Windows.Controls.WrapPanel

    ''' <summary>
    ''' Button_Cancel and Button_OK are the only Button fields declared in this class part. A Click
    ''' handler bound to either by a Handles clause fires only while the field holds that button.
    ''' </summary>
    Friend WithEvents Button_Cancel As System.Windows.Controls.Button

    Friend WithEvents Button_OK As System.Windows.Controls.Button

    Friend WithEvents TextBox_TestMark As System.Windows.Controls.TextBox

    Friend WithEvents TextBox_ReportTypeName As System.Windows.Controls.TextBox

    Friend WithEvents TextBox_DetectionUnit As System.Windows.Controls.TextBox

    Friend WithEvents TextBox_SiteID As System.Windows.Controls.TextBox

    Friend WithEvents TextBox_SerialNumber As System.Windows.Controls.TextBox

    ''' <summary>
    ''' TextBox_SerialNumber_Copy is a separate TextBox instance from TextBox_SerialNumber, so their
    ''' Text values change independently.
    ''' </summary>
    Friend WithEvents TextBox_SerialNumber_Copy As System.Windows.Controls.TextBox

    Friend WithEvents TextBox_CreatTime As System.Windows.Controls.TextBox

    Friend WithEvents TextBox_TestDate As System.Windows.Controls.TextBox

    Friend WithEvents wrapPanel2 As System.Windows.Controls.WrapPanel

    Friend WithEvents Label3 As System.Windows.Controls.Label

    ''' <summary>
    ''' Label_Year's Content is typed as Object, so code that reads it back must cast it or call
    ''' ToString. A Content of Nothing gives no text to read.
    ''' </summary>
    Friend WithEvents Label_Year As System.Windows.Controls.Label

    ''' <summary>
    ''' This year combo box and the province and city combo boxes below hold the choices the user
    ''' makes before confirming or cancelling.
    ''' </summary>
    Friend WithEvents ComboBox_testyear As System.Windows.Controls.ComboBox

    ''' <summary>
    ''' TextBlock9 and TextBlock35 are TextBlocks, which show a String through Text and take no
    ''' input or focus. The Label fields, by contrast, accept any object as Content.
    ''' </summary>
    Friend WithEvents TextBlock9 As System.Windows.Controls.TextBlock

    ''' <summary>
    ''' ComboBox_Pro and ComboBox_City are independent controls, and nothing in these declarations
    ''' limits ComboBox_City's items by the choice made in ComboBox_Pro.
    ''' </summary>
    Friend WithEvents ComboBox_Pro As System.Windows.Controls.ComboBox

    Friend WithEvents TextBlock35 As System.Windows.Controls.TextBlock

    Friend WithEvents ComboBox_City As System.Windows.Controls.ComboBox

End Class
