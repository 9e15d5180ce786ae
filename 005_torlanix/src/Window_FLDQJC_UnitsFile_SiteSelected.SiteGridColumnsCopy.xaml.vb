' Declares, as part of a WPF window class, field references to one data grid, one border and two
' sets of grid columns, so other code in the class can reach these controls by name. The fields
' only hold references: nothing here creates or assigns the objects, so each field is Nothing
' until something sets it. Every field is Friend WithEvents, so it is visible across the assembly,
' and any handler bound through a Handles clause moves to the new object whenever the field is
' reassigned. The columns form an unsuffixed group of 32 and a group of 33 ending in _Site, and
' that suffix keeps the names shared by both groups distinct.
Partial Public Class Window_FLDQJC_UnitsFile_SiteSelected
    Inherits System.Windows.Window

    ''' <summary>
    ''' This opens the unsuffixed group, where every column is a DataGridTextColumn: it displays a
    ''' cell's value as text and edits it through a text box.
    ''' </summary>
    Friend WithEvents NotesColumn1 As System.Windows.Controls.DataGridTextColumn

    Friend WithEvents TestCost_AccountColumn As System.Windows.Controls.DataGridTextColumn

    Friend WithEvents TestCost_ActualColumn As System.Windows.Controls.DataGridTextColumn

    Friend WithEvents UploadTagColumn As System.Windows.Controls.DataGridTextColumn

    Friend WithEvents UploadTimeColumn As System.Windows.Controls.DataGridTextColumn

    Friend WithEvents UploadStateColumn As System.Windows.Controls.DataGridTextColumn

    Friend WithEvents UploadUserColumn As System.Windows.Controls.DataGridTextColumn

    Friend WithEvents GPSTagColumn As System.Windows.Controls.DataGridTextColumn

    Friend WithEvents RegistryDateColumn As System.Windows.Controls.DataGridTextColumn

    Friend WithEvents DataAddnew_OperatorColumn As System.Windows.Controls.DataGridTextColumn

    Friend WithEvents DataAddnew_StartTimeColumn As System.Windows.Controls.DataGridTextColumn

    Friend WithEvents DataAddnew_StopTimeColumn As System.Windows.Controls.DataGridTextColumn

    Friend WithEvents DataAddnew_ComputerColumn As System.Windows.Controls.DataGridTextColumn

    Friend WithEvents ValidDate1Column As System.Windows.Controls.DataGridTextColumn

    Friend WithEvents Upload_machineColumn As System.Windows.Controls.DataGridTextColumn

    Friend WithEvents ChoiceColumn As System.Windows.Controls.DataGridTextColumn

    Friend WithEvents GetPersonColumn As System.Windows.Controls.DataGridTextColumn

    Friend WithEvents GetDateColumn As System.Windows.Controls.DataGridTextColumn

    Friend WithEvents ResponSiblePersonColumn As System.Windows.Controls.DataGridTextColumn

    Friend WithEvents GetNotesColumn As System.Windows.Controls.DataGridTextColumn

    Friend WithEvents SubmitTimeColumn As System.Windows.Controls.DataGridTextColumn

    Friend WithEvents CurrentStatusTagColumn As System.Windows.Controls.DataGridTextColumn

    Friend WithEvents CurrentStatusColumn As System.Windows.Controls.DataGridTextColumn

    ''' <summary>
    ''' The leading underscore is legal because letters follow it, and references must spell the
    ''' name with it.
    ''' </summary>
    Friend WithEvents _OperatorColumn As System.Windows.Controls.DataGridTextColumn

    Friend WithEvents FlowNameColumn As System.Windows.Controls.DataGridTextColumn

    Friend WithEvents TimeLimitColumn As System.Windows.Controls.DataGridTextColumn

    Friend WithEvents RemainingProgressColumn As System.Windows.Controls.DataGridTextColumn

    Friend WithEvents SortIDColumn As System.Windows.Controls.DataGridTextColumn

    Friend WithEvents CreateTimeColumn As System.Windows.Controls.DataGridTextColumn

    Friend WithEvents BarCodeColumn As System.Windows.Controls.DataGridTextColumn

    Friend WithEvents OpenTimeColumn As System.Windows.Controls.DataGridTextColumn

    Friend WithEvents TemperatureColumn As System.Windows.Controls.DataGridTextColumn

    ''' <summary>
    ''' A Border holds a single Child element, so placing more content inside it requires wrapping
    ''' that content in one panel.
    ''' </summary>
    Friend WithEvents Border5 As System.Windows.Controls.Border

    ''' <summary>
    ''' This is the only DataGrid declared here, and it is typed as DataGrid so that its Columns
    ''' collection and its selection and editing events are reachable through this field.
    ''' </summary>
    Friend WithEvents FLDQJC_UnitsFile_SiteDataGrid As System.Windows.Controls.DataGrid

    ''' <summary>
    ''' This opens the _Site group. One class cannot declare two fields with the same name, so the
    ''' suffix is what lets names such as UploadTagColumn and SortIDColumn appear in both groups.
    ''' </summary>
    Friend WithEvents SiteNameColumn_Site As System.Windows.Controls.DataGridTextColumn

    Friend WithEvents ProtectionGradeColumn_Site As System.Windows.Controls.DataGridTextColumn

    Friend WithEvents DetectionCycleColumn_Site As System.Windows.Controls.DataGridTextColumn

    Friend WithEvents SiteTypeColumn_Site As System.Windows.Controls.DataGridTextColumn

    Friend WithEvents AdministrativeAreaColumn_Site As System.Windows.Controls.DataGridTextColumn

    Friend WithEvents CityColumn_Site As System.Windows.Controls.DataGridTextColumn

    Friend WithEvents DistrictColumn_Site As System.Windows.Controls.DataGridTextColumn

    Friend WithEvents SiteAddressColumn_Site As System.Windows.Controls.DataGridTextColumn

    Friend WithEvents EnvironmentColumn_Site As System.Windows.Controls.DataGridTextColumn

    Friend WithEvents ScaleColumn_Site As System.Windows.Controls.DataGridTextColumn

    Friend WithEvents SiteOverviewColumn_Site As System.Windows.Controls.DataGridTextColumn

    Friend WithEvents SiteNotesColumn_Site As System.Windows.Controls.DataGridTextColumn

    Friend WithEvents SiteBuildDateColumn_Site As System.Windows.Controls.DataGridTextColumn

    ''' <summary>
    ''' This is the only check box column in either group, so its cells show a checked state instead
    ''' of text, and the value bound to it is treated as a Boolean.
    ''' </summary>
    Friend WithEvents SiteIsClosingColumn_Site As System.Windows.Controls.DataGridCheckBoxColumn

    Friend WithEvents SiteClosingTimeColumn_Site As System.Windows.Controls.DataGridTextColumn

    Friend WithEvents SiteProductColumn_Site As System.Windows.Controls.DataGridTextColumn

    Friend WithEvents SiteDangerousSourceColumn_Site As System.Windows.Controls.DataGridTextColumn

    Friend WithEvents LPSInstallColumn_Site As System.Windows.Controls.DataGridTextColumn

    Friend WithEvents LightningFrequencyColumn_Site As System.Windows.Controls.DataGridTextColumn

    Friend WithEvents TotalFloorColumn_Site As System.Windows.Controls.DataGridTextColumn

    Friend WithEvents TheFloorColumn_Site As System.Windows.Controls.DataGridTextColumn

    Friend WithEvents DetectionUnitColumn_Site As System.Windows.Controls.DataGridTextColumn

    Friend WithEvents DetectionUnit_CodeColumn_Site As System.Windows.Controls.DataGridTextColumn

    Friend WithEvents TestMarkColumn_Site As System.Windows.Controls.DataGridTextColumn

    Friend WithEvents TestStateColumn_Site As System.Windows.Controls.DataGridTextColumn

    ''' <summary>
    ''' These five upload columns repeat names from the unsuffixed group. Renaming either copy must
    ''' keep the two names distinct, or the declarations collide.
    ''' </summary>
    Friend WithEvents UploadTagColumn_Site As System.Windows.Controls.DataGridTextColumn

    Friend WithEvents UploadTimeColumn_Site As System.Windows.Controls.DataGridTextColumn

    Friend WithEvents UploadStateColumn_Site As System.Windows.Controls.DataGridTextColumn

    Friend WithEvents UploadUserColumn_Site As System.Windows.Controls.DataGridTextColumn

    Friend WithEvents Upload_machineColumn_Site As System.Windows.Controls.DataGridTextColumn

    ''' <summary>
    ''' This duplicates SortIDColumn from the first group under the _Site suffix.
    ''' </summary>
    Friend WithEvents SortIDColumn_Site As System.Windows.Controls.DataGridTextColumn

    Friend WithEvents EntryPersonnelColumn_Site As System.Windows.Controls.DataGridTextColumn

    ''' <summary>
    ''' This is the final _Site column. Any new column added to this group needs the same suffix so
    ''' it cannot clash with an unsuffixed name.
    ''' </summary>
    Friend WithEvents UnitNameColumn_Site As System.Windows.Controls.DataGridTextColumn
End Class
