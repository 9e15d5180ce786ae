Partial Public Class Window_FLDQJC_UnitsFile_SiteSelected
    Inherits System.Windows.Window

    #Region "Fields"
    
    '<summary>
    '"IndustryIDColumn1"空间的字段
    '</summary>
    '<remarks>
    '自动生成的字段。
    '修改此字段的值可能会导致意外的行为，如果 InitializeComponent 被再次调用
    '则字段的值重置。
    '</remarks>
    
    '<summary>
    '"Industry_TypeColumn"空间的字段
    '</summary>
    '<remarks>
    '自动生成的字段。
    '修改此字段的值可能会导致意外的行为，如果 InitializeComponent 被再次调用
    '则字段的值重置。
    '</remarks>
    
    '<summary>
    '"BusinessScopeColumn"空间的字段
    '</summary>
    '<remarks>
    '自动生成的字段。
    '修改此字段的值可能会导致意外的行为，如果 InitializeComponent 被再次调用
    '则字段的值重置。
    '</remarks>
    
    '<summary>
    '"DangerousSourceColumn"空间的字段
    '</summary>
    '<remarks>
    '自动生成的字段。
    '修改此字段的值可能会导致意外的行为，如果 InitializeComponent 被再次调用
    '则字段的值重置。
    '</remarks>
    
    '<summary>
    '"ProductColumn"空间的字段
    '</summary>
    '<remarks>
    '自动生成的字段。
    '修改此字段的值可能会导致意外的行为，如果 InitializeComponent 被再次调用
    '则字段的值重置。
    '</remarks>
    
    '<summary>
    '"RegisteredCapitalColumn"空间的字段
    '</summary>
    '<remarks>
    '自动生成的字段。
    '修改此字段的值可能会导致意外的行为，如果 InitializeComponent 被再次调用
    '则字段的值重置。
    '</remarks>
    
    '<summary>
    '"ProvinceColumn"空间的字段
    '</summary>
    '<remarks>
    '自动生成的字段。
    '修改此字段的值可能会导致意外的行为，如果 InitializeComponent 被再次调用
    '则字段的值重置。
    '</remarks>
    
    '<summary>
    '"CityColumn1"空间的字段
    '</summary>
    '<remarks>
    '自动生成的字段。
    '修改此字段的值可能会导致意外的行为，如果 InitializeComponent 被再次调用
    '则字段的值重置。
    '</remarks>
    
    '<summary>
    '"DistrictColumn1"空间的字段
    '</summary>
    '<remarks>
    '自动生成的字段。
    '修改此字段的值可能会导致意外的行为，如果 InitializeComponent 被再次调用
    '则字段的值重置。
    '</remarks>
    
    '<summary>
    '"AddressColumn"空间的字段
    '</summary>
    '<remarks>
    '自动生成的字段。
    '修改此字段的值可能会导致意外的行为，如果 InitializeComponent 被再次调用
    '则字段的值重置。
    '</remarks>
    
    '<summary>
    '"ZIPColumn"空间的字段
    '</summary>
    '<remarks>
    '自动生成的字段。
    '修改此字段的值可能会导致意外的行为，如果 InitializeComponent 被再次调用
    '则字段的值重置。
    '</remarks>
    
    '<summary>
    '"GPS_EColumn"空间的字段
    '</summary>
    '<remarks>
    '自动生成的字段。
    '修改此字段的值可能会导致意外的行为，如果 InitializeComponent 被再次调用
    '则字段的值重置。
    '</remarks>
    
    '<summary>
    '"GPS_NColumn"空间的字段
    '</summary>
    '<remarks>
    '自动生成的字段。
    '修改此字段的值可能会导致意外的行为，如果 InitializeComponent 被再次调用
    '则字段的值重置。
    '</remarks>
    
    '<summary>
    '"GPS_HColumn"空间的字段
    '</summary>
    '<remarks>
    '自动生成的字段。
    '修改此字段的值可能会导致意外的行为，如果 InitializeComponent 被再次调用
    '则字段的值重置。
    '</remarks>
    
    '<summary>
    '"CorporationColumn"空间的字段
    '</summary>
    '<remarks>
    '自动生成的字段。
    '修改此字段的值可能会导致意外的行为，如果 InitializeComponent 被再次调用
    '则字段的值重置。
    '</remarks>
    
    '<summary>
    '"CorporationPostColumn"空间的字段
    '</summary>
    '<remarks>
    '自动生成的字段。
    '修改此字段的值可能会导致意外的行为，如果 InitializeComponent 被再次调用
    '则字段的值重置。
    '</remarks>
    
    '<summary>
    '"Corporation_TELColumn"空间的字段
    '</summary>
    '<remarks>
    '自动生成的字段。
    '修改此字段的值可能会导致意外的行为，如果 InitializeComponent 被再次调用
    '则字段的值重置。
    '</remarks>
    
    '<summary>
    '"Corporation_TEL1Column"空间的字段
    '</summary>
    '<remarks>
    '自动生成的字段。
    '修改此字段的值可能会导致意外的行为，如果 InitializeComponent 被再次调用
    '则字段的值重置。
    '</remarks>
    
    '<summary>
    '"SafetyOfficerColumn"空间的字段
    '</summary>
    '<remarks>
    '自动生成的字段。
    '修改此字段的值可能会导致意外的行为，如果 InitializeComponent 被再次调用
    '则字段的值重置。
    '</remarks>
    
    '<summary>
    '"SafetyOfficerPostColumn"空间的字段
    '</summary>
    '<remarks>
    '自动生成的字段。
    '修改此字段的值可能会导致意外的行为，如果 InitializeComponent 被再次调用
    '则字段的值重置。
    '</remarks>
    
    '<summary>
    '"SafetyOfficer_TELColumn"空间的字段
    '</summary>
    '<remarks>
    '自动生成的字段。
    '修改此字段的值可能会导致意外的行为，如果 InitializeComponent 被再次调用
    '则字段的值重置。
    '</remarks>
    
    '<summary>
    '"SafetyOfficer_TEL1Column"空间的字段
    '</summary>
    '<remarks>
    '自动生成的字段。
    '修改此字段的值可能会导致意外的行为，如果 InitializeComponent 被再次调用
    '则字段的值重置。
    '</remarks>
    
    '<summary>
    '"ContactPersonColumn"空间的字段
    '</summary>
    '<remarks>
    '自动生成的字段。
    '修改此字段的值可能会导致意外的行为，如果 InitializeComponent 被再次调用
    '则字段的值重置。
    '</remarks>
    
    '<summary>
    '"ContactPersonPostColumn"空间的字段
    '</summary>
    '<remarks>
    '自动生成的字段。
    '修改此字段的值可能会导致意外的行为，如果 InitializeComponent 被再次调用
    '则字段的值重置。
    '</remarks>
    
    '<summary>
    '"ContactPerson_TELColumn"空间的字段
    '</summary>
    '<remarks>
    '自动生成的字段。
    '修改此字段的值可能会导致意外的行为，如果 InitializeComponent 被再次调用
    '则字段的值重置。
    '</remarks>
    
    '<summary>
    '"ContactPerson_TEL1Column"空间的字段
    '</summary>
    '<remarks>
    '自动生成的字段。
    '修改此字段的值可能会导致意外的行为，如果 InitializeComponent 被再次调用
    '则字段的值重置。
    '</remarks>
    
    '<summary>
    '"EmailColumn"空间的字段
    '</summary>
    '<remarks>
    '自动生成的字段。
    '修改此字段的值可能会导致意外的行为，如果 InitializeComponent 被再次调用
    '则字段的值重置。
    '</remarks>
    
    '<summary>
    '"OpenBankColumn"空间的字段
    '</summary>
    '<remarks>
    '自动生成的字段。
    '修改此字段的值可能会导致意外的行为，如果 InitializeComponent 被再次调用
    '则字段的值重置。
    '</remarks>
    
    '<summary>
    '"BankNumberColumn"空间的字段
    '</summary>
    '<remarks>
    '自动生成的字段。
    '修改此字段的值可能会导致意外的行为，如果 InitializeComponent 被再次调用
    '则字段的值重置。
    '</remarks>
    
    '<summary>
    '"BuildDateColumn"空间的字段
    '</summary>
    '<remarks>
    '自动生成的字段。
    '修改此字段的值可能会导致意外的行为，如果 InitializeComponent 被再次调用
    '则字段的值重置。
    '</remarks>
    
    '<summary>
    '"EffectiveDateColumn"空间的字段
    '</summary>
    '<remarks>
    '自动生成的字段。
    '修改此字段的值可能会导致意外的行为，如果 InitializeComponent 被再次调用
    '则字段的值重置。
    '</remarks>
    
    '<summary>
    '"ISClosingColumn"空间的字段
    '</summary>
    '<remarks>
    '自动生成的字段。
    '修改此字段的值可能会导致意外的行为，如果 InitializeComponent 被再次调用
    '则字段的值重置。
    '</remarks>
    
    '<summary>
    '"ClosingTimeColumn"空间的字段
    '</summary>
    '<remarks>
    '自动生成的字段。
    '修改此字段的值可能会导致意外的行为，如果 InitializeComponent 被再次调用
    '则字段的值重置。
    '</remarks>
    
    '<summary>
    '"UnitOverviewColumn"空间的字段
    '</summary>
    '<remarks>
    '自动生成的字段。
    '修改此字段的值可能会导致意外的行为，如果 InitializeComponent 被再次调用
    '则字段的值重置。
    '</remarks>
    
    '<summary>
    '"NotesColumn"空间的字段
    '</summary>
    '<remarks>
    '自动生成的字段。
    '修改此字段的值可能会导致意外的行为，如果 InitializeComponent 被再次调用
    '则字段的值重置。
    '</remarks>
    
    '<summary>
    '"PersonnelNumbersColumn"空间的字段
    '</summary>
    '<remarks>
    '自动生成的字段。
    '修改此字段的值可能会导致意外的行为，如果 InitializeComponent 被再次调用
    '则字段的值重置。
    '</remarks>
    
    '<summary>
    '"BuildingHighestColumn"空间的字段
    '</summary>
    '<remarks>
    '自动生成的字段。
    '修改此字段的值可能会导致意外的行为，如果 InitializeComponent 被再次调用
    '则字段的值重置。
    '</remarks>
    
    '<summary>
    '"BuildingAreaColumn"空间的字段
    '</summary>
    '<remarks>
    '自动生成的字段。
    '修改此字段的值可能会导致意外的行为，如果 InitializeComponent 被再次调用
    '则字段的值重置。
    '</remarks>
    
    '<summary>
    '"FloorAreaColumn"空间的字段
    '</summary>
    '<remarks>
    '自动生成的字段。
    '修改此字段的值可能会导致意外的行为，如果 InitializeComponent 被再次调用
    '则字段的值重置。
    '</remarks>
    
    '<summary>
    '"LpsOverviewColumn"空间的字段
    '</summary>
    '<remarks>
    '自动生成的字段。
    '修改此字段的值可能会导致意外的行为，如果 InitializeComponent 被再次调用
    '则字段的值重置。
    '</remarks>
    
    '<summary>
    '"LPSafeDutyColumn"空间的字段
    '</summary>
    '<remarks>
    '自动生成的字段。
    '修改此字段的值可能会导致意外的行为，如果 InitializeComponent 被再次调用
    '则字段的值重置。
    '</remarks>
    
    '<summary>
    '"LWReceivingColumn"空间的字段
    '</summary>
    '<remarks>
    '自动生成的字段。
    '修改此字段的值可能会导致意外的行为，如果 InitializeComponent 被再次调用
    '则字段的值重置。
    '</remarks>
    
    '<summary>
    '"RiskEvaluationColumn"空间的字段
    '</summary>
    '<remarks>
    '自动生成的字段。
    '修改此字段的值可能会导致意外的行为，如果 InitializeComponent 被再次调用
    '则字段的值重置。
    '</remarks>
    
    '<summary>
    '"CheckORacceptanceColumn"空间的字段
    '</summary>
    '<remarks>
    '自动生成的字段。
    '修改此字段的值可能会导致意外的行为，如果 InitializeComponent 被再次调用
    '则字段的值重置。
    '</remarks>
    
    '<summary>
    '"LPSInstallColumn1"空间的字段
    '</summary>
    '<remarks>
    '自动生成的字段。
    '修改此字段的值可能会导致意外的行为，如果 InitializeComponent 被再次调用
    '则字段的值重置。
    '</remarks>
    
    '<summary>
    '"LPSTestColumn"空间的字段
    '</summary>
    '<remarks>
    '自动生成的字段。
    '修改此字段的值可能会导致意外的行为，如果 InitializeComponent 被再次调用
    '则字段的值重置。
    '</remarks>
    
    '<summary>
    '"LDEPColumn"空间的字段
    '</summary>
    '<remarks>
    '自动生成的字段。
    '修改此字段的值可能会导致意外的行为，如果 InitializeComponent 被再次调用
    '则字段的值重置。
    '</remarks>
    
    '<summary>
    '"DisasterHistoryColumn"空间的字段
    '</summary>
    '<remarks>
    '自动生成的字段。
    '修改此字段的值可能会导致意外的行为，如果 InitializeComponent 被再次调用
    '则字段的值重置。
    '</remarks>
    
    '<summary>
    '"SafeEducationColumn"空间的字段
    '</summary>
    '<remarks>
    '自动生成的字段。
    '修改此字段的值可能会导致意外的行为，如果 InitializeComponent 被再次调用
    '则字段的值重置。
    '</remarks>
    
    '<summary>
    '"LSWfileColumn"空间的字段
    '</summary>
    '<remarks>
    '自动生成的字段。
    '修改此字段的值可能会导致意外的行为，如果 InitializeComponent 被再次调用
    '则字段的值重置。
    '</remarks>
    
    '<summary>
    '"BranchNumberColumn"空间的字段
    '</summary>
    '<remarks>
    '自动生成的字段。
    '修改此字段的值可能会导致意外的行为，如果 InitializeComponent 被再次调用
    '则字段的值重置。
    '</remarks>
    
    '<summary>
    '"SiteNumberColumn"空间的字段
    '</summary>
    '<remarks>
    '自动生成的字段。
    '修改此字段的值可能会导致意外的行为，如果 InitializeComponent 被再次调用
    '则字段的值重置。
    '</remarks>
    
    '<summary>
    '"DepartmentColumn"空间的字段
    '</summary>
    '<remarks>
    '自动生成的字段。
    '修改此字段的值可能会导致意外的行为，如果 InitializeComponent 被再次调用
    '则字段的值重置。
    '</remarks>
    
    '<summary>
    '"DetectionUnitColumn1"空间的字段
    '</summary>
    '<remarks>
    '自动生成的字段。
    '修改此字段的值可能会导致意外的行为，如果 InitializeComponent 被再次调用
    '则字段的值重置。
    '</remarks>
    
    '<summary>
    '"UploadTagColumn1"空间的字段
    '</summary>
    '<remarks>
    '自动生成的字段。
    '修改此字段的值可能会导致意外的行为，如果 InitializeComponent 被再次调用
    '则字段的值重置。
    '</remarks>
    
    '<summary>
    '"UploadTimeColumn1"空间的字段
    '</summary>
    '<remarks>
    '自动生成的字段。
    '修改此字段的值可能会导致意外的行为，如果 InitializeComponent 被再次调用
    '则字段的值重置。
    '</remarks>
    
    '<summary>
    '"UploadStateColumn1"空间的字段
    '</summary>
    '<remarks>
    '自动生成的字段。
    '修改此字段的值可能会导致意外的行为，如果 InitializeComponent 被再次调用
    '则字段的值重置。
    '</remarks>
    
    '<summary>
    '"UploadUserColumn1"空间的字段
    '</summary>
    '<remarks>
    '自动生成的字段。
    '修改此字段的值可能会导致意外的行为，如果 InitializeComponent 被再次调用
    '则字段的值重置。
    '</remarks>
    
    '<summary>
    '"DetectionUnit_CodeColumn1"空间的字段
    '</summary>
    '<remarks>
    '自动生成的字段。
    '修改此字段的值可能会导致意外的行为，如果 InitializeComponent 被再次调用
    '则字段的值重置。
    '</remarks>
    
    '<summary>
    '"TestMarkColumn1"空间的字段
    '</summary>
    '<remarks>
    '自动生成的字段。
    '修改此字段的值可能会导致意外的行为，如果 InitializeComponent 被再次调用
    '则字段的值重置。
    '</remarks>
    
    '<summary>
    '"Upload_machineColumn1"空间的字段
    '</summary>
    '<remarks>
    '自动生成的字段。
    '修改此字段的值可能会导致意外的行为，如果 InitializeComponent 被再次调用
    '则字段的值重置。
    '</remarks>
    
    '<summary>
    '"SortIDColumn1"空间的字段
    '</summary>
    '<remarks>
    '自动生成的字段。
    '修改此字段的值可能会导致意外的行为，如果 InitializeComponent 被再次调用
    '则字段的值重置。
    '</remarks>
    
    '<summary>
    '"EntryPersonnelColumn1"空间的字段
    '</summary>
    '<remarks>
    '自动生成的字段。
    '修改此字段的值可能会导致意外的行为，如果 InitializeComponent 被再次调用
    '则字段的值重置。
    '</remarks>
    
    '<summary>
    '"OpenTimeColumn1"空间的字段
    '</summary>
    '<remarks>
    '自动生成的字段。
    '修改此字段的值可能会导致意外的行为，如果 InitializeComponent 被再次调用
    '则字段的值重置。
    '</remarks>
    
    '<summary>
    '"StateColumn1"空间的字段
    '</summary>
    '<remarks>
    '自动生成的字段。
    '修改此字段的值可能会导致意外的行为，如果 InitializeComponent 被再次调用
    '则字段的值重置。
    '</remarks>
    
    '<summary>
    '"DepartmentIDColumn1"空间的字段
    '</summary>
    '<remarks>
    '自动生成的字段。
    '修改此字段的值可能会导致意外的行为，如果 InitializeComponent 被再次调用
    '则字段的值重置。
    '</remarks>
    
    '<summary>
    '"DepartmentNameColumn1"空间的字段
    '</summary>
    '<remarks>
    '自动生成的字段。
    '修改此字段的值可能会导致意外的行为，如果 InitializeComponent 被再次调用
    '则字段的值重置。
    '</remarks>
    
    '<summary>
    '"Border2"空间的字段
    '</summary>
    '<remarks>
    '自动生成的字段。
    '修改此字段的值可能会导致意外的行为，如果 InitializeComponent 被再次调用
    '则字段的值重置。
    '</remarks>
    
    #End Region
End Class
