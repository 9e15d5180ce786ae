Imports System.Data.SqlClient
Imports Microsoft.Win32
Imports System.Drawing.Printing
Imports System.Drawing
Imports System.Management
Imports System.Windows.Forms
Imports System.Windows
Imports System.Windows.Controls



<Microsoft.VisualBasic.CompilerServices.DesignerGenerated>
Partial Public Class Window_FLDQJC_UnitsFile_SiteSelected
    Inherits System.Windows.Window
    Implements System.Windows.Markup.IComponentConnector


#Region "声明变量"

    ''' <summary>
    ''' Shared, so one reference serves every instance of this window and outlives each of them.
    ''' While it is set, the page it points to stays reachable and cannot be collected.
    ''' </summary>
    Public Shared trans_basic As Page_FLDQJC_ReportManage

    ''' <summary>
    ''' The the_ fields below are Public Shared, so there is one copy for the whole process, not one
    ''' per window. A second instance of this dialog overwrites what the first stored. The values
    ''' stay after the window closes until something reassigns them. Before the first assignment
    ''' each one reads as Nothing.
    ''' </summary>
    Public Shared the_unitid As String

    ''' <summary>
    ''' These ids are kept as text, apart from the Guid fields further down. Assigning one form
    ''' never updates the other, so code that reads both must keep them in step itself.
    ''' </summary>
    Public Shared the_BranchID As String

    Public Shared the_SiteID As String

    Public Shared the_SiteNature As String

    Public Shared the_SiteTypeID As String

    ''' <summary>
    ''' Kept as text, so nothing checks that it is a number when it is stored. A reader that needs a
    ''' count must convert it and handle text that does not parse.
    ''' </summary>
    Public Shared the_DetectionCycle As String

    Public Shared the_AdministrativeArea As String

    Public Shared the_SiteOverview As String

    Public Shared the_SiteNotes As String

    ''' <summary>
    ''' The site grid shows this field through a check box column, but here it is kept as text. A
    ''' reader must compare against its text form rather than test a Boolean.
    ''' </summary>
    Public Shared the_SiteIsClosing As String

    Public Shared the_SiteClosingTime As String

    Public Shared the_SiteProduct As String

    Public Shared the_SiteDangerousSource As String

    Public Shared the_IndustryID As String

    Public Shared the_BranchtypeID As String

    ''' <summary>
    ''' Kept as text, so no date check happens when it is stored. CDate or Date.Parse on it follow
    ''' the current culture, so the same text can give another date, or fail, on a machine with
    ''' different regional settings.
    ''' </summary>
    Public Shared the_SiteBuildDate As String

    ''' <summary>
    ''' This Shared value and the private TestNature field further down are separate storage.
    ''' Setting either leaves the other unchanged.
    ''' </summary>
    Public Shared the_TestNature As String

    ''' <summary>
    ''' An array is a reference type, so assigning one here stores a reference, not a copy. Later
    ''' changes made through any other variable holding the same array appear here too. It is
    ''' Nothing until assigned, and reading Length before then throws NullReferenceException.
    ''' </summary>
    Public Shared imgDataT As Byte()

    '声明视图
    Dim FLDQJC_UnitsFile_DataView As DataView


    ''' <summary>
    ''' A DataView reads through to its DataTable, so rows added, removed or edited in the table
    ''' show up in the view. Its RowFilter and Sort narrow and order what the view shows without
    ''' removing rows from the table.
    ''' </summary>
    Dim FLDQJC_UnitsFile_Branch_DataView As DataView

    Dim FLDQJC_BasicInformation As DataView

    ''' <summary>
    ''' This private String and the Shared Integer below share a name but not a type. Text turned
    ''' into the Integer loses leading zeros: "0042" becomes 42. CInt throws OverflowException for
    ''' text above 2,147,483,647.
    ''' </summary>
    Private SerialNumber As String

    ''' <summary>
    ''' Shared and an Integer, so it starts at 0 in the process, and a 0 cannot be told apart from a
    ''' value never set.
    ''' </summary>
    Public Shared SerialNumber_save As Integer
    ' 声明guid的全局变量


    '表主键


    Dim dt As DataTable
    Dim DaSet As DataSet
    Dim cdo As Class_DataOpt
    Dim Sql_Insert As String
    ''' <summary>
    ''' Kept as text, so any comparison of years done on it goes character by character, not by
    ''' numeric value.
    ''' </summary>
    Dim Test_Year As String
    Dim Test_False As String
    Dim strBarCode As String
    Dim TestNature As String
    '定义Server 和Client的变量

#End Region

    ''' <summary>
    ''' Every control type below is written out with System.Windows.Controls because
    ''' System.Windows.Forms is imported too. Names such as Button, TextBox, Label, ComboBox and
    ''' DataGrid exist in both namespaces, so an unqualified name would be ambiguous and would not
    ''' compile. None of these fields has an initializer, so each stays Nothing until the markup
    ''' connection assigns it, and code that runs before that must not use them. WithEvents lets
    ''' methods in other parts of this partial class attach through Handles clauses. Assigning a new
    ''' object to one of these fields moves those handlers to the new object.
    ''' </summary>
    Friend WithEvents Border_Main As System.Windows.Controls.Border
    Friend WithEvents grid_main As System.Windows.Controls.Grid
    Friend WithEvents unit1 As System.Windows.Controls.Grid
    Friend WithEvents Border1 As System.Windows.Controls.Border
    ''' <summary>
    ''' Each grid has its own set of column objects. That is why the same column names recur with 1,
    ''' 2, no ending or _Site. WPF lets a column belong to only one DataGrid and throws if the same
    ''' column object is added to a second one.
    ''' </summary>
    Friend WithEvents FLDQJC_UnitsFileDataGrid As System.Windows.Controls.DataGrid
    Friend WithEvents UnitIDColumn As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents UnitNameColumn As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents CreateTimeColumn1 As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents AdministrativeUnitColumn As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents AdministrativeAreaColumn1 As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents CertificateNumberColumn As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents ORGCodeColumn As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents UnitNatureColumn As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents UnitTypeColumn As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents IndustryIDColumn1 As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents Industry_TypeColumn As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents BusinessScopeColumn As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents DangerousSourceColumn As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents ProductColumn As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents RegisteredCapitalColumn As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents ProvinceColumn As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents CityColumn1 As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents DistrictColumn1 As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents AddressColumn As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents ZIPColumn As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents GPS_EColumn As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents GPS_NColumn As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents GPS_HColumn As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents CorporationColumn As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents CorporationPostColumn As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents Corporation_TELColumn As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents Corporation_TEL1Column As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents SafetyOfficerColumn As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents SafetyOfficerPostColumn As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents SafetyOfficer_TELColumn As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents SafetyOfficer_TEL1Column As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents ContactPersonColumn As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents ContactPersonPostColumn As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents ContactPerson_TELColumn As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents ContactPerson_TEL1Column As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents EmailColumn As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents OpenBankColumn As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents BankNumberColumn As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents BuildDateColumn As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents EffectiveDateColumn As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents ISClosingColumn As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents ClosingTimeColumn As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents UnitOverviewColumn As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents NotesColumn As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents PersonnelNumbersColumn As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents BuildingHighestColumn As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents BuildingAreaColumn As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents FloorAreaColumn As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents LpsOverviewColumn As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents LPSafeDutyColumn As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents LWReceivingColumn As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents RiskEvaluationColumn As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents CheckORacceptanceColumn As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents LPSInstallColumn1 As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents LPSTestColumn As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents LDEPColumn As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents DisasterHistoryColumn As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents SafeEducationColumn As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents LSWfileColumn As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents BranchNumberColumn As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents SiteNumberColumn As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents DepartmentColumn As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents DetectionUnitColumn1 As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents UploadTagColumn1 As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents UploadTimeColumn1 As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents UploadStateColumn1 As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents UploadUserColumn1 As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents DetectionUnit_CodeColumn1 As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents TestMarkColumn1 As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents Upload_machineColumn1 As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents SortIDColumn1 As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents EntryPersonnelColumn1 As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents OpenTimeColumn1 As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents StateColumn1 As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents DepartmentIDColumn1 As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents DepartmentNameColumn1 As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents Border2 As System.Windows.Controls.Border
    Friend WithEvents FullyMassColumn As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents GeneralMassColumn As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents SiteNatureColumn As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents SiteTypeIDColumn As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents SiteTypeColumn As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents AdministrativeAreaColumn As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents SiteYearColumn As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents LastRecheckDateColumn As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents TestMarkColumn As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents ApprovalStateColumn As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents ReportStateColumn As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents ReportTypeIDColumn As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents ReportTypeColumn As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents DetectionUnitColumn As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents DetectionUnit_CodeColumn As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents UnitNameColumn1 As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents IndustryIDColumn As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents Industry_TypeColumn1 As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents BranchNameColumn As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents BranchTypeIDColumn As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents Branch_TypeColumn1 As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents ProvinceColumn1 As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents CityColumn As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents DistrictColumn As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents SiteAddressColumn As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents SiteGPS_EColumn As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents SiteGPS_NColumn As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents SiteGPS_HColumn As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents EnvironmentColumn As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents ScaleColumn As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents JF_MJColumn As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents SiteOverviewColumn As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents SiteNotesColumn As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents SiteBuildDateColumn As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents SiteIsClosingColumn As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents SiteClosingTimeColumn As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents SiteProductColumn As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents SiteClassColumn As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents LightningFrequencyColumn As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents ProtectionGradeColumn As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents TotalFloorColumn As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents TheFloorColumn As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents ValidDateColumn As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents DetectionCycleColumn As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents BrSafetyOfficerColumn1 As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents BrSafetyOfficer_TELColumn1 As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents BrSafetyOfficer_TEL1Column1 As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents BrContactPersonColumn1 As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents BrContactPerson_TELColumn1 As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents BrContactPerson_TEL1Column1 As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents Test_YearColumn As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents WeatherStateColumn As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents TestTypeColumn As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents TestNatureColumn As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents TestResultColumn As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents TestPopedomColumn As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents TestHeadColumn As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents TestPersonColumn As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents TestPerorationColumn As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents LPZColumn As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents SoilStateColumn As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents SoilResistivityColumn As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents SeasonalFactorsColumn As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents AttachmentPagesColumn As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents TestConditionColumn As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents DangerNoticeColumn As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents FJ_numberColumn As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents TestBasisColumn As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents TestEquipmentColumn As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents JianyiColumn As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents BranchNameColumn_Site As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents OpenTimeColumn_Site As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents BrandTypeColumn_Site As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents ProductNameColumn_Site As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents CarTypeColumn_Site As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents RegistryDateColumn_Site As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents VehicleCodeColumn_Site As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents FullyMassColumn_Site As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents GeneralMassColumn_Site As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents DepartmentIDColumn_Site As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents DepartmentNameColumn_Site As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents StateColumn_Site As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents CreateTimeColumn_Site As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents IndustryIDColumn_Site As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents IndustryTypeColumn_Site As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents BranchTypeIDColumn_Site As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents BranchTypeColumn_Site As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents SiteIDColumn_Site As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents SiteDangerousSource As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents UnitIDColumn_Site As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents BranchIDColumn_Site As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents SiteGPS_EColumn_Site As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents SiteGPS_NColumn_Site As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents SiteGPS_HColumn_Site As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents SiteTypeIDColumn_Site As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents SiteNatureColumn_Site As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents Border4 As System.Windows.Controls.Border
    Friend WithEvents ScrollViewer1 As System.Windows.Controls.ScrollViewer
    Friend WithEvents WrapPanel_Main As System.Windows.Controls.WrapPanel
    Friend WithEvents WrapPanel01 As System.Windows.Controls.WrapPanel
    Friend WithEvents Label4 As System.Windows.Controls.Label
    Friend WithEvents TextBox_UnitName As System.Windows.Controls.TextBox
    Friend WithEvents WrapPanel02 As System.Windows.Controls.WrapPanel
    Friend WithEvents Label7 As System.Windows.Controls.Label
    Friend WithEvents TextBox_Industry_Type As System.Windows.Controls.TextBox
    Friend WithEvents WrapPanel03 As System.Windows.Controls.WrapPanel
    Friend WithEvents Label6 As System.Windows.Controls.Label
    Friend WithEvents TextBox_BrName As System.Windows.Controls.TextBox
    Friend WithEvents WrapPanel04 As System.Windows.Controls.WrapPanel
    Friend WithEvents Label13 As System.Windows.Controls.Label
    Friend WithEvents TextBox_Branch_Type As System.Windows.Controls.TextBox
    Friend WithEvents WrapPanel05 As System.Windows.Controls.WrapPanel
    Friend WithEvents Label9 As System.Windows.Controls.Label
    Friend WithEvents TextBox_SiteName As System.Windows.Controls.TextBox
    Friend WithEvents WrapPanel06 As System.Windows.Controls.WrapPanel
    Friend WithEvents Label17 As System.Windows.Controls.Label
    Friend WithEvents TextBox_SiteType As System.Windows.Controls.TextBox
    Friend WithEvents WrapPanel07 As System.Windows.Controls.WrapPanel
    Friend WithEvents Label15 As System.Windows.Controls.Label
    Friend WithEvents TextBox_Province As System.Windows.Controls.TextBox
    Friend WithEvents Label24 As System.Windows.Controls.Label
    Friend WithEvents TextBox_City As System.Windows.Controls.TextBox
    Friend WithEvents Label25 As System.Windows.Controls.Label
    Friend WithEvents TextBox_District As System.Windows.Controls.TextBox
    Friend WithEvents Label26 As System.Windows.Controls.Label
    Friend WithEvents WrapPanel08 As System.Windows.Controls.WrapPanel
    Friend WithEvents Label2 As System.Windows.Controls.Label
    Friend WithEvents TextBox_SiteAddress As System.Windows.Controls.TextBox
    Friend WithEvents WrapPanel09 As System.Windows.Controls.WrapPanel
    Friend WithEvents Label18 As System.Windows.Controls.Label
    Friend WithEvents TextBox_GPS_N As System.Windows.Controls.TextBox
    Friend WithEvents Label35 As System.Windows.Controls.Label
    Friend WithEvents TextBox_GPS_E As System.Windows.Controls.TextBox
    Friend WithEvents Label36 As System.Windows.Controls.Label
    Friend WithEvents TextBox_GPS_H As System.Windows.Controls.TextBox
    Friend WithEvents WrapPanel10 As System.Windows.Controls.WrapPanel
    Friend WithEvents Label34 As System.Windows.Controls.Label
    Friend WithEvents TextBox_Environment As System.Windows.Controls.TextBox
    Friend WithEvents Label23 As System.Windows.Controls.Label
    Friend WithEvents TextBox_LightningFrequency As System.Windows.Controls.TextBox
    Friend WithEvents WrapPanel11 As System.Windows.Controls.WrapPanel
    Friend WithEvents Label32 As System.Windows.Controls.Label
    Friend WithEvents TextBlock91 As System.Windows.Controls.TextBlock
    Friend WithEvents ComboBox_District As System.Windows.Controls.ComboBox
    Friend WithEvents Button2 As System.Windows.Controls.Button
    Friend WithEvents TextBlock94 As System.Windows.Controls.TextBlock
    Friend WithEvents Label_find As System.Windows.Controls.Label
    Friend WithEvents TextBox_Find As System.Windows.Controls.TextBox
    Friend WithEvents Button1 As System.Windows.Controls.Button

    ''' <summary>
    ''' Per instance, unlike the Shared fields at the top. As a Boolean it starts False in every new
    ''' window.
    ''' </summary>
    Private _contentLoaded As Boolean

End Class
