' Declares the controls of a WPF window that holds two DataGrids: one for branch records with many
' text columns, and one for basic site information. Every control is kept in a Friend WithEvents
' field. Any method of the class that names a field in a Handles clause is therefore bound to that
' control's events, and assigning a new object to the field moves those bindings to the new
' object. The class is Partial, so these fields merge with any other declaration of
' Window_FLDQJC_UnitsFile_SiteSelected in the same assembly, and it derives from
' System.Windows.Window.
Imports System.Windows
Imports System.Windows.Controls
Imports Microsoft.Win32 '을 사용해야 파일 다이어로그 사용가능
Imports C1.C1Excel


Partial Public Class Window_FLDQJC_UnitsFile_SiteSelected
    Inherits System.Windows.Window

    ''' <summary>
    ''' This is the branch grid. Every field from BranchIDColumn through StateColumn2 is a
    ''' DataGridTextColumn, so its cells are shown as plain text whatever the bound value's type.
    ''' </summary>
    Friend WithEvents FLDQJC_UnitsFile_BranchDataGrid As System.Windows.Controls.DataGrid
    Friend WithEvents BranchIDColumn As System.Windows.Controls.DataGridTextColumn
    ''' <summary>
    ''' Numeric suffixes such as UnitIDColumn1 and UnitIDColumn2 keep the field names distinct,
    ''' because both grids carry a column with the same base name and two fields in one class cannot
    ''' share a name.
    ''' </summary>
    Friend WithEvents UnitIDColumn1 As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents BrNameColumn As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents CityColumn2 As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents DistrictColumn2 As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents BranchTagColumn As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents BrDangerousSourceColumn As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents BranchTypeIDColumn1 As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents Branch_TypeColumn As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents BrAddressColumn As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents BrZIPColumn As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents BrEmailColumn As System.Windows.Controls.DataGridTextColumn
    ''' <summary>
    ''' The GPS values sit in three separate column fields, so each one can be shown, hidden,
    ''' resized or reordered without touching the others.
    ''' </summary>
    Friend WithEvents BrGPS_EColumn As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents BrGPS_NColumn As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents BrGPS_HColumn As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents BrSafetyOfficerColumn As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents BrSafetyOfficerPostColumn As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents BrSafetyOfficer_TELColumn As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents BrSafetyOfficer_TEL1Column As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents BrContactPersonColumn As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents BrContactPersonPostColumn As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents BrContactPerson_TELColumn As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents BrContactPerson_TEL1Column As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents BrProductColumn As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents BrOverviewColumn As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents BrBuildDateColumn As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents BrISClosingColumn As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents BrClosingTimeColumn As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents BrLPSInstallColumn As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents BrEffectiveDateColumn As System.Windows.Controls.DataGridTextColumn
    ''' <summary>
    ''' The suffix 2 on this and the following columns works like the one on UnitIDColumn1: it is
    ''' only part of the field name and sets no order or position in the grid.
    ''' </summary>
    Friend WithEvents DetectionUnitColumn2 As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents DetectionUnit_CodeColumn2 As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents SiteNumberColumn1 As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents BRDepartmentColumn As System.Windows.Controls.DataGridTextColumn
    ''' <summary>
    ''' SiteTestNuberColumn is spelled as shown, and any code or Handles clause that refers to this
    ''' field must use the same spelling.
    ''' </summary>
    Friend WithEvents SiteTestNuberColumn As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents AdministrativeAreaColumn2 As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents UploadTagColumn2 As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents UploadTimeColumn2 As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents UploadStateColumn2 As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents UploadUserColumn2 As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents Upload_machineColumn2 As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents SortIDColumn2 As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents DepartmentIDColumn2 As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents DepartmentNameColumn2 As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents CreateTimeColumn2 As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents EntryPersonnelColumn2 As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents OpenTimeColumn2 As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents StateColumn2 As System.Windows.Controls.DataGridTextColumn
    ''' <summary>
    ''' Border3 is the only control here that is neither a grid nor a column; as a Border it can
    ''' hold at most one child element.
    ''' </summary>
    Friend WithEvents Border3 As System.Windows.Controls.Border
    ''' <summary>
    ''' This is the second grid, and its columns are the fields from SiteNameColumn through
    ''' VehicleCodeColumn.
    ''' </summary>
    Friend WithEvents FLDQJC_BasicInformationDataGrid As System.Windows.Controls.DataGrid
    Friend WithEvents SiteNameColumn As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents TestDateColumn As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents ReportTypeNameColumn As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents SiteYearIDColumn As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents SerialNumberColumn As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents NumberColumn As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents ApprovalStateNameColumn As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents ReportStateNameColumn As System.Windows.Controls.DataGridTextColumn
    ''' <summary>
    ''' SiteIDColumn, UnitIDColumn2 and BranchIDColumn1 add identifier columns to this grid, so the
    ''' unit and branch identifier names show up in both grids.
    ''' </summary>
    Friend WithEvents SiteIDColumn As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents UnitIDColumn2 As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents BranchIDColumn1 As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents CarTypeColumn As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents BrandTypeColumn As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents ProductNameColumn As System.Windows.Controls.DataGridTextColumn
    ''' <summary>
    ''' Each field holds Nothing until an object is assigned to it, so reading a column's properties
    ''' before then throws a NullReferenceException.
    ''' </summary>
    Friend WithEvents VehicleCodeColumn As System.Windows.Controls.DataGridTextColumn

End Class
