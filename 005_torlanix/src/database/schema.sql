-- The database of the suite (the main program, part 005, and parts 003, 006 and 007): a table or view for
-- every one their SQL names, directly or through the central service, with the columns that SQL reads and
-- writes. Batches end at a line holding only GO, as part 009's DBAccess.ExecuteSqlFile runs them.

CREATE TABLE [BasicInfo_Department] (
    [DepartmentID] nvarchar(255) NULL,
    [UnitName] nvarchar(255) NULL,
    [LicenseNumber] nvarchar(255) NULL,
    [DepartmentType] nvarchar(255) NULL,
    [DepartmentGroup] nvarchar(255) NULL,
    [DetectionUnit_Code] nvarchar(255) NULL,
    [UnitID] nvarchar(255) NULL,
    [GroupIdentification] nvarchar(255) NULL,
    [DepartmentName] nvarchar(255) NULL,
    [DepartmentLead] nvarchar(255) NULL,
    [DepartmentPeoples] nvarchar(255) NULL,
    [DepartmentNotes] nvarchar(max) NULL,
    [DetectionUnit] nvarchar(255) NULL
)
GO
CREATE TABLE [BasicInfo_Personnel] (
    [name] nvarchar(255) NULL,
    [unit] nvarchar(255) NULL,
    [PersonnelID] nvarchar(255) NULL,
    [UnitID] nvarchar(255) NULL,
    [LicenseNumber] nvarchar(255) NULL,
    [unit_code] nvarchar(255) NULL,
    [tel] nvarchar(255) NULL,
    [DepartmentID] nvarchar(255) NULL,
    [name1] nvarchar(255) NULL,
    [sex] nvarchar(255) NULL,
    [birthday] nvarchar(255) NULL,
    [nationality] nvarchar(255) NULL,
    [birthplace] nvarchar(255) NULL,
    [maritalstatus] nvarchar(255) NULL,
    [identity_card] nvarchar(255) NULL,
    [family] nvarchar(255) NULL,
    [family_address] nvarchar(255) NULL,
    [tel1] nvarchar(255) NULL,
    [education] nvarchar(255) NULL,
    [graduate_date] datetime NULL,
    [graduate_school] nvarchar(255) NULL,
    [profession] nvarchar(255) NULL,
    [politics] nvarchar(255) NULL,
    [work_date] datetime NULL,
    [jobcategory] nvarchar(255) NULL,
    [stopwork_date] datetime NULL,
    [contract_bdate] datetime NULL,
    [contract_sdate] datetime NULL,
    [work_jingli] nvarchar(255) NULL,
    [working_years] nvarchar(255) NULL,
    [zhicheng] nvarchar(255) NULL,
    [jiangcheng] nvarchar(255) NULL,
    [department] nvarchar(255) NULL,
    [post] nvarchar(255) NULL
)
GO
CREATE TABLE [basicinfo_units] (
    [detectionunit] nvarchar(255) NULL,
    [Tag] nvarchar(255) NULL,
    [city] nvarchar(255) NULL,
    [detectionunit_code] nvarchar(255) NULL,
    [LicenseNumber] nvarchar(255) NULL,
    [Services_Tag] int NULL,
    [UnitID] nvarchar(255) NULL,
    [PlatformType] nvarchar(255) NULL,
    [District_Tag] nvarchar(255) NULL,
    [Detectionunit_Number] nvarchar(255) NULL,
    [SequenceNumber] nvarchar(255) NULL,
    [City_Code] int NULL,
    [SJ_Unit] nvarchar(255) NULL,
    [Province] nvarchar(255) NULL,
    [LoginTag] nvarchar(255) NULL,
    [basicinfo_units] nvarchar(255) NULL,
    [District] nvarchar(255) NULL,
    [LicenseCode] nvarchar(255) NULL,
    [County_Code] nvarchar(255) NULL,
    [CertificateNumber] nvarchar(255) NULL,
    [RegisterTime] datetime NULL,
    [ORGCode] nvarchar(255) NULL,
    [RunDateTime] datetime NULL,
    [RegisteredCapital] nvarchar(255) NULL,
    [RunState] nvarchar(255) NULL,
    [UnitNature] nvarchar(255) NULL,
    [BusinessScope] nvarchar(255) NULL,
    [BuildDate] datetime NULL,
    [QualificationGrade] nvarchar(255) NULL,
    [QualificationNo] nvarchar(255) NULL,
    [PersonnelNumbers] nvarchar(255) NULL,
    [ZG_Unit] nvarchar(255) NULL,
    [tel] nvarchar(255) NULL,
    [UnitAddress] nvarchar(255) NULL,
    [Fax] nvarchar(255) NULL,
    [ZIP] nvarchar(255) NULL,
    [QQ] nvarchar(255) NULL,
    [E_mail] nvarchar(255) NULL,
    [MSN] nvarchar(255) NULL,
    [GPS_N] nvarchar(255) NULL,
    [GPS_E] nvarchar(255) NULL,
    [GPS_H] nvarchar(255) NULL,
    [Director1] nvarchar(255) NULL,
    [Director1_tel] nvarchar(255) NULL,
    [SectionChief1] nvarchar(255) NULL,
    [SectionChief1_tel] nvarchar(255) NULL,
    [Tester] nvarchar(255) NULL,
    [Tester_tel] nvarchar(255) NULL,
    [BankAccount] nvarchar(255) NULL,
    [BankofDeposit] nvarchar(255) NULL
)
GO
CREATE TABLE [dd_chargestandard] (
    [ID] int NULL,
    [ChargeItemType] nvarchar(255) NULL,
    [ChargeHight] nvarchar(255) NULL,
    [ChargeItem] nvarchar(255) NULL,
    [BusinessType] nvarchar(255) NULL,
    [LicenseNumber] nvarchar(255) NULL,
    [FeeScale_FirstKind] nvarchar(255) NULL,
    [ChargeUnit] nvarchar(255) NULL,
    [FeeScale_FourthKind] nvarchar(255) NULL,
    [ItemEnvironment] nvarchar(255) NULL,
    [FeeScale_SecondKind] nvarchar(255) NULL,
    [ProtectionGrade] nvarchar(255) NULL,
    [FeeScale_ThirdKind] nvarchar(255) NULL,
    [IsCalculatedEnvironment] nvarchar(255) NULL,
    [IsCalculatedHeight] nvarchar(255) NULL,
    [LPSType] nvarchar(255) NULL
)
GO
CREATE TABLE [DD_City] (
    [CityID] nvarchar(255) NULL,
    [ProID] nvarchar(255) NULL,
    [CityName] nvarchar(255) NULL
)
GO
CREATE TABLE [DD_District] (
    [CityID] nvarchar(255) NULL,
    [LicenseNumber] nvarchar(255) NULL,
    [DistrictName] nvarchar(255) NULL
)
GO
CREATE TABLE [DD_Electronic_official_seal] (
    [LicenseNumber] nvarchar(255) NULL,
    [Electronic_official_seal_Name1] nvarchar(255) NULL,
    [Electronic_official_seal_Name2] nvarchar(255) NULL,
    [Electronic_official_seal_Name3] nvarchar(255) NULL,
    [Electronic_official_seal_Name4] nvarchar(255) NULL,
    [ID] nvarchar(255) NULL,
    [Electronic_official_seal_ID1] nvarchar(255) NULL,
    [Electronic_official_seal_ID2] nvarchar(255) NULL,
    [Electronic_official_seal_ID3] nvarchar(255) NULL,
    [Electronic_official_seal_ID4] nvarchar(255) NULL,
    [CreateTime] datetime NULL,
    [Electronic_official_seal_Image1] varbinary(max) NULL,
    [Electronic_official_seal_Image2] varbinary(max) NULL,
    [Electronic_official_seal_Image3] varbinary(max) NULL,
    [Electronic_official_seal_Image4] varbinary(max) NULL,
    [IsEnable] bit NULL,
    [DetectionUnit_GUID] nvarchar(255) NULL
)
GO
CREATE TABLE [DD_ElectronicSignature] (
    [IsEnable] bit NULL,
    [name] nvarchar(255) NULL,
    [IDcard_Number] nvarchar(255) NULL,
    [ID] nvarchar(255) NULL,
    [ElectronicSignature_idcode1] nvarchar(255) NULL,
    [ElectronicSignature_IDcode2] nvarchar(255) NULL,
    [ElectronicSignature_IDcode3] nvarchar(255) NULL,
    [ElectronicSignature_IDcode4] nvarchar(255) NULL,
    [ElectronicSignature_IDcode5] nvarchar(255) NULL,
    [LicenseNumber] nvarchar(255) NULL,
    [ElectronicSignature_IDcode] nvarchar(255) NULL,
    [CreateTime] datetime NULL,
    [ElectronicSignature_Image1] varbinary(max) NULL,
    [ElectronicSignature_Image2] varbinary(max) NULL,
    [ElectronicSignature_Image3] varbinary(max) NULL,
    [ElectronicSignature_Image4] varbinary(max) NULL,
    [ElectronicSignature_Image5] varbinary(max) NULL,
    [ElectronicSignature_Image] varbinary(max) NULL
)
GO
CREATE TABLE [DD_FLDQJC_BranchType] (
    [LicenseNumber] nvarchar(255) NULL
)
GO
CREATE TABLE [DD_FLDQJC_IndustryType] (
    [LicenseNumber] nvarchar(255) NULL,
    [ID] nvarchar(255) NULL,
    [Industrystate] nvarchar(255) NULL,
    [IndustryType] nvarchar(255) NULL,
    [IndustryID] nvarchar(255) NULL
)
GO
CREATE TABLE [DD_FLDQJC_IndustryTypeGroup] (
    [LicenseNumber] nvarchar(255) NULL,
    [Industry_Type] nvarchar(255) NULL,
    [Number] nvarchar(255) NULL,
    [ID] nvarchar(255) NOT NULL PRIMARY KEY
)
GO
CREATE TABLE [DD_FLDQJC_LPClass] (
    [LicenseNumber] nvarchar(255) NULL
)
GO
CREATE TABLE [DD_FLDQJC_SiteType] (
    [LicenseNumber] nvarchar(255) NULL,
    [SiteTypeID] nvarchar(255) NULL,
    [SiteType] nvarchar(255) NULL,
    [detectioncycle] nvarchar(255) NULL,
    [lpclass] nvarchar(255) NULL
)
GO
CREATE TABLE [DD_FlowStatus] (
    [BusinessType] nvarchar(255) NULL,
    [DelayLimit] nvarchar(255) NULL,
    [LicenseNumber] nvarchar(255) NULL,
    [BusinessSubType] nvarchar(255) NULL,
    [CurrentStatusTag] nvarchar(255) NULL,
    [FlowID] uniqueidentifier NULL,
    [SortID] nvarchar(255) NULL,
    [BusinessSubType1] nvarchar(255) NULL,
    [FlowName] nvarchar(255) NULL,
    [FlowSource] nvarchar(max) NULL,
    [NextStatus] nvarchar(255) NULL,
    [TimeLimit] nvarchar(255) NULL,
    [CurrentStatus] nvarchar(255) NULL,
    [ID] int IDENTITY(1,1) NOT NULL PRIMARY KEY
)
GO
CREATE TABLE [DD_FLSJSH_DataType] (
    [LicenseNumber] nvarchar(255) NULL
)
GO
CREATE TABLE [DD_FLSJSH_IndustryType] (
    [LicenseNumber] nvarchar(255) NULL
)
GO
CREATE TABLE [DD_Province] (
    [CityName] nvarchar(255) NULL,
    [ProID] nvarchar(255) NULL,
    [ProName] nvarchar(255) NULL
)
GO
CREATE TABLE [DD_ReportType] (
    [ReportType] nvarchar(255) NULL,
    [Site_Logo] varbinary(max) NULL,
    [ReportTypeImages] varbinary(max) NULL,
    [ReportTypeID] nvarchar(255) NULL,
    [ReportTypeName] nvarchar(255) NULL,
    [ReportTitleName] nvarchar(255) NULL,
    [LicenseNumber] nvarchar(255) NULL,
    [ReportType_Tag] nvarchar(255) NULL,
    [ReportTemplate] nvarchar(255) NULL,
    [TestItem_IndexID] nvarchar(255) NOT NULL PRIMARY KEY
)
GO
CREATE TABLE [DD_ReportType_TestItem_Index] (
    [ReportTypeID] nvarchar(255) NULL,
    [LicenseNumber] nvarchar(255) NULL,
    [SequenceNumber] nvarchar(255) NULL,
    [ID] int IDENTITY(1,1) NOT NULL PRIMARY KEY,
    [GroupID] nvarchar(255) NULL,
    [TestItem] nvarchar(255) NULL,
    [Is_Group] nvarchar(255) NULL,
    [ItemCategory2] nvarchar(255) NULL
)
GO
CREATE TABLE [DD_ReportType_TestItem_private] (
    [ReportTypeName] nvarchar(255) NULL,
    [TestItem] nvarchar(255) NULL,
    [ReportTypeID] nvarchar(255) NULL,
    [ChargeTag] nvarchar(255) NULL,
    [ChargeStandardID] nvarchar(255) NULL,
    [SequenceNumber] nvarchar(255) NULL,
    [LicenseNumber] nvarchar(255) NULL,
    [IsCalculatedHeight] nvarchar(255) NULL,
    [TempLateTag] nvarchar(255) NULL,
    [IsCalculatedEnvironment] nvarchar(255) NULL,
    [TestStandard] nvarchar(255) NULL,
    [TestItemID] nvarchar(255) NOT NULL PRIMARY KEY,
    [GroupID] nvarchar(255) NULL,
    [GreatTime] datetime NULL,
    [ItemCategory2] nvarchar(255) NULL,
    [MeasureValue] nvarchar(255) NULL,
    [TestItemUnit] nvarchar(255) NULL,
    [ChargeItem] nvarchar(255) NULL,
    [ChargeUnit] nvarchar(255) NULL,
    [TestItemHeight] nvarchar(255) NULL,
    [ItemEnvironment] nvarchar(255) NULL,
    [ChargeStandard] nvarchar(255) NULL,
    [ChargeUnitPrice] nvarchar(255) NULL,
    [SiteYearID] nvarchar(255) NULL,
    [TestItemNumber] nvarchar(255) NULL,
    [UploadTag] nvarchar(255) NULL
)
GO
CREATE TABLE [DD_ReportType_TestItem_public] (
    [ItemCategory2] nvarchar(255) NULL,
    [LicenseNumber] nvarchar(255) NULL,
    [GroupID] nvarchar(255) NULL,
    [ChargeTag] nvarchar(255) NULL,
    [ChargeItem] nvarchar(255) NULL,
    [SequenceNumber] nvarchar(255) NULL,
    [IsCalculatedEnvironment] nvarchar(255) NULL,
    [ChargeStandard] nvarchar(255) NULL,
    [IsCalculatedHeight] nvarchar(255) NULL,
    [ChargeStandardID] nvarchar(255) NULL,
    [MeasureValue] nvarchar(255) NULL,
    [ChargeUnit] nvarchar(255) NULL,
    [TestItemID] nvarchar(255) NOT NULL PRIMARY KEY,
    [ChargeUnitPrice] nvarchar(255) NULL,
    [GreatTime] datetime NULL,
    [ItemEnvironment] nvarchar(255) NULL,
    [SerialNumber] nvarchar(255) NULL,
    [SiteYearID] nvarchar(255) NULL,
    [TempLateTag] nvarchar(255) NULL,
    [TestItem] nvarchar(255) NULL,
    [TestItemHeight] nvarchar(255) NULL,
    [TestItemUnit] nvarchar(255) NULL,
    [TestStandard] nvarchar(255) NULL,
    [ReportTypeID] nvarchar(255) NULL,
    [TestItemNumber] nvarchar(255) NULL,
    [UploadTag] nvarchar(255) NULL
)
GO
CREATE TABLE [DwTask] (
    [UserName] nvarchar(255) NULL,
    [TestMark] nvarchar(255) NULL,
    [DW_ID] nvarchar(255) NULL,
    [Plan_Type] nvarchar(255) NULL,
    [Plan_Progress] nvarchar(255) NULL,
    [CompletionStatus] nvarchar(255) NULL,
    [LicenseNumber] nvarchar(255) NULL,
    [CreateName] nvarchar(255) NULL,
    [CreateTime] datetime NULL,
    [plan_Title] nvarchar(255) NULL,
    [Note] nvarchar(max) NULL,
    [Plan_Content] nvarchar(max) NULL,
    [Plan_StartTime] datetime NULL,
    [Plan_EndTime] datetime NULL,
    [CreateUserID] nvarchar(255) NULL,
    [DepartmentID] nvarchar(255) NULL,
    [DepartmentName] nvarchar(255) NULL,
    [UserID] nvarchar(255) NULL,
    [Importance] nvarchar(255) NULL,
    [DetectionUnit_Code] nvarchar(255) NULL,
    [DetectionUnit] nvarchar(255) NULL,
    [Organization_code] nvarchar(255) NULL,
    [HelperName] nvarchar(255) NULL
)
GO
CREATE TABLE [DwTaskHelper] (
    [TaskId] nvarchar(255) NULL,
    [HelperName] nvarchar(255) NULL,
    [LicenseNumber] nvarchar(255) NULL,
    [CreateTime] datetime NULL,
    [ID] int IDENTITY(1,1) NOT NULL PRIMARY KEY
)
GO
CREATE TABLE [DwTaskProgress] (
    [TestMark] nvarchar(255) NULL,
    [TaskId] nvarchar(255) NULL,
    [CreateName] nvarchar(255) NULL,
    [Progress] nvarchar(255) NULL,
    [LicenseNumber] nvarchar(255) NULL,
    [CreateTime] datetime NULL,
    [CreateUserID] nvarchar(255) NULL,
    [ID] int IDENTITY(1,1) NOT NULL PRIMARY KEY,
    [Explain] nvarchar(max) NULL
)
GO
CREATE TABLE [Equipment] (
    [EquipmentID] nvarchar(255) NOT NULL PRIMARY KEY,
    [unit_code] nvarchar(255) NULL,
    [name] nvarchar(255) NULL,
    [unit] nvarchar(255) NULL,
    [Type] nvarchar(255) NULL,
    [LicenseNumber] nvarchar(255) NULL,
    [id] nvarchar(255) NULL,
    [department] nvarchar(255) NULL,
    [BarCode] nvarchar(255) NULL,
    [Type1] nvarchar(255) NULL,
    [model] nvarchar(255) NULL,
    [number] nvarchar(255) NULL,
    [purpose] nvarchar(255) NULL,
    [parameter] nvarchar(255) NULL,
    [vender] nvarchar(255) NULL,
    [linkman] nvarchar(255) NULL,
    [tel] nvarchar(255) NULL,
    [price] nvarchar(255) NULL,
    [deploy] nvarchar(255) NULL,
    [accessory] nvarchar(255) NULL,
    [agent] nvarchar(255) NULL,
    [repair_record] nvarchar(max) NULL,
    [is_use] bit NULL,
    [buy_date] nvarchar(255) NULL,
    [leave_date] nvarchar(255) NULL,
    [accept_date] nvarchar(255) NULL,
    [user_date] nvarchar(255) NULL,
    [termofservice] nvarchar(255) NULL,
    [dumping_date] nvarchar(255) NULL,
    [made_vender] nvarchar(255) NULL,
    [notes] nvarchar(max) NULL
)
GO
CREATE TABLE [Equipment_Management] (
    [DetectionUnit_Code] nvarchar(255) NULL,
    [OutPersonTime] datetime NULL,
    [InPersonTime] datetime NULL,
    [barcode] nvarchar(255) NULL,
    [OutOperator] nvarchar(255) NULL,
    [inOperator] nvarchar(255) NULL,
    [state] int NULL,
    [Outperson] nvarchar(255) NULL,
    [inperson] nvarchar(255) NULL,
    [Group_NO] nvarchar(255) NULL,
    [EM_ID] nvarchar(255) NOT NULL PRIMARY KEY,
    [instate] int NULL,
    [LicenseNumber] nvarchar(255) NULL,
    [EquipmentName] nvarchar(255) NULL,
    [StateDescribe] nvarchar(max) NULL,
    [CleanDegree] nvarchar(255) NULL,
    [EquipmentID] nvarchar(255) NULL,
    [StateGetPerson] nvarchar(255) NULL,
    [StateGetTime] datetime NULL,
    [EquipmentNumber] nvarchar(255) NULL,
    [DetectionUnit] nvarchar(255) NULL,
    [UnitNameOrSiteName] nvarchar(255) NULL
)
GO
CREATE TABLE [FL_FLFG] (
    [LicenseNumber] nvarchar(255) NULL,
    [ID] nvarchar(255) NULL,
    [FG_NO] nvarchar(255) NULL,
    [Backup_1] nvarchar(255) NULL,
    [FG_SequenceNumber] nvarchar(255) NULL,
    [FG_Name] nvarchar(255) NULL,
    [FG_ShiXingDate] datetime NULL,
    [FG_Range] nvarchar(255) NULL,
    [FG_Type] nvarchar(255) NULL,
    [FG_FileSite] nvarchar(255) NULL
)
GO
CREATE TABLE [FL_FZDC] (
    [lightningstroke_Unitname] nvarchar(255) NULL,
    [location_Address] nvarchar(255) NULL,
    [GPS_E] nvarchar(255) NULL,
    [GPS_N] nvarchar(255) NULL,
    [GPS_H] nvarchar(255) NULL,
    [lightningInjured_number] nvarchar(255) NULL,
    [lightningDeathtol] nvarchar(255) NULL,
    [ReportContent] nvarchar(max) NULL,
    [InvestigationandExploration_people] nvarchar(255) NULL,
    [Investigation_date] datetime NULL,
    [DirectLossAmount] nvarchar(255) NULL,
    [IndirectPecuniaryLossAmount] nvarchar(255) NULL,
    [site_situationIntroduction] nvarchar(max) NULL,
    [EquipmentDamageSituation] nvarchar(max) NULL,
    [LightningReason] nvarchar(max) NULL,
    [SurveyAndAnalysis] nvarchar(255) NULL,
    [LicenseNumber] nvarchar(255) NULL,
    [SerialNumber] int IDENTITY(1,1) NOT NULL PRIMARY KEY
)
GO
CREATE TABLE [FL_GFBZ] (
    [LicenseNumber] nvarchar(255) NULL,
    [GF_NO] nvarchar(255) NULL,
    [Number] nvarchar(255) NULL,
    [Backup_1] nvarchar(255) NULL,
    [GF_ShiXingDate] datetime NULL,
    [SerialNumber] nvarchar(255) NULL,
    [GF_Name] nvarchar(255) NULL
)
GO
CREATE TABLE [FL_LZDC] (
    [DetectionUnit_Code] nvarchar(255) NULL,
    [lightningstroke_Unitname] nvarchar(255) NULL,
    [SerialNumber] int IDENTITY(1,1) NOT NULL PRIMARY KEY,
    [LicenseNumber] nvarchar(255) NULL,
    [location_Address] nvarchar(255) NULL,
    [GPS_E] nvarchar(255) NULL,
    [Lightning_date] datetime NULL,
    [GPS_N] nvarchar(255) NULL,
    [lightningInjured_number] nvarchar(255) NULL,
    [GPS_H] nvarchar(255) NULL,
    [lightningDeathtol] nvarchar(255) NULL,
    [Report_people] nvarchar(255) NULL,
    [DirectLossAmount] nvarchar(255) NULL,
    [Report_people_tel] nvarchar(255) NULL,
    [IndirectPecuniaryLossAmount] nvarchar(255) NULL,
    [ReportContent] nvarchar(max) NULL,
    [SurveyAndAnalysis] nvarchar(255) NULL,
    [Report_Date] datetime NULL,
    [site_Name] nvarchar(255) NULL,
    [site_Name_tel] nvarchar(255) NULL,
    [site_situationIntroduction] nvarchar(max) NULL,
    [BuildinglightningProofFacilitietheStatusQuo] nvarchar(255) NULL,
    [Surroundings] nvarchar(255) NULL,
    [EquipmentDamageSituation] nvarchar(max) NULL,
    [LinesLightningProtection] nvarchar(255) NULL,
    [EquipmentGrounded] nvarchar(255) NULL,
    [FieldSamplingName] nvarchar(255) NULL,
    [OtherConditions] nvarchar(255) NULL,
    [DetectionUnit] nvarchar(255) NULL
)
GO
CREATE TABLE [FL_SFBZ] (
    [LicenseNumber] nvarchar(255) NULL,
    [ID] nvarchar(255) NULL,
    [BZ_Name] nvarchar(255) NULL,
    [BZ_Type] nvarchar(255) NULL,
    [BZ_ShiXingDate] datetime NULL,
    [BZ_Range] nvarchar(255) NULL,
    [BZ_FileSite] nvarchar(255) NULL
)
GO
CREATE TABLE [flash_show_table] (
    [name] nvarchar(255) NULL,
    [the_current_page] nvarchar(255) NULL
)
GO
CREATE TABLE [flash_show_table_heaer] (
    [the_current_page] nvarchar(255) NULL
)
GO
CREATE TABLE [FLDQJC_Account] (
    [SerialNumber] nvarchar(255) NULL,
    [chargesum] decimal(18, 2) NULL,
    [ID] nvarchar(255) NULL,
    [ChargeTag] nvarchar(255) NULL,
    [ItemCategory2] nvarchar(255) NULL,
    [testdate] datetime NULL,
    [UnitID] nvarchar(255) NULL,
    [CreatTime] datetime NULL,
    [IsCalculatedEnvironment] nvarchar(255) NULL,
    [TestItemUnit] nvarchar(255) NULL,
    [LicenseNumber] nvarchar(255) NULL,
    [EntryPersonnel] nvarchar(255) NULL,
    [IsCalculatedHeight] nvarchar(255) NULL,
    [BranchID] nvarchar(255) NULL,
    [MeasureValue] nvarchar(255) NULL,
    [SiteID] nvarchar(255) NULL,
    [SiteYearID] nvarchar(255) NULL,
    [SequenceNumber] nvarchar(255) NULL,
    [ChargeItem] nvarchar(255) NULL,
    [TestItemType] nvarchar(255) NULL,
    [TestItemType1] nvarchar(255) NULL,
    [TestItem] nvarchar(255) NULL,
    [TestItemNO] nvarchar(255) NULL,
    [TestItemHeight] nvarchar(255) NULL,
    [ItemEnvironment] nvarchar(255) NULL,
    [ChargeStandard] nvarchar(255) NULL,
    [ChargeStandardID] nvarchar(255) NULL,
    [ChargeUnit] nvarchar(255) NULL,
    [TestItemNumber] nvarchar(255) NULL,
    [ChargeUnitPrice] nvarchar(255) NULL
)
GO
CREATE TABLE [FLDQJC_AllData] (
    [SiteID] nvarchar(255) NULL,
    [test_state] nvarchar(255) NULL
)
GO
CREATE TABLE [FLDQJC_BasicInformation] (
    [DetectionUnit] nvarchar(255) NULL,
    [DetectionUnit_Code] nvarchar(255) NULL,
    [siteisclosing] nvarchar(255) NULL,
    [barcode] nvarchar(255) NULL,
    [getdate] datetime NULL,
    [TestMark] int NULL,
    [UnitID] uniqueidentifier NULL,
    [District] nvarchar(255) NULL,
    [TestPopedom] nvarchar(255) NULL,
    [testdate] datetime NULL,
    [SiteID] nvarchar(255) NULL,
    [SubmitTime] datetime NULL,
    [TestCost_Account] nvarchar(255) NULL,
    [BarCodeImage] varbinary(max) NULL,
    [Province] nvarchar(255) NULL,
    [IndustryID] nvarchar(255) NULL,
    [UnitName] nvarchar(255) NULL,
    [Operator] nvarchar(255) NULL,
    [SerialNumber] nvarchar(200) NOT NULL,
    [LockTag] nvarchar(255) NULL,
    [Site_District] nvarchar(255) NULL,
    [Address] nvarchar(255) NULL,
    [ReportTypeName] nvarchar(255) NULL,
    [BranchID] uniqueidentifier NULL,
    [CurrentStatus] nvarchar(255) NULL,
    [CurrentStatusTag] int NULL,
    [getperson] nvarchar(255) NULL,
    [LicenseNumber] nvarchar(200) NOT NULL,
    [BranchName] nvarchar(255) NULL,
    [City] nvarchar(255) NULL,
    [Industry_Type] nvarchar(255) NULL,
    [Test_Year] nvarchar(255) NULL,
    [DetectionCycle] nvarchar(255) NULL,
    [BrGPS_E] nvarchar(255) NULL,
    [responsibleperson] nvarchar(255) NULL,
    [SiteName] nvarchar(255) NULL,
    [ApprovalStateName] nvarchar(255) NULL,
    [SortID] nvarchar(255) NULL,
    [SiteAddress] nvarchar(255) NULL,
    [CreateTime] datetime NULL,
    [BranchTypeID] nvarchar(255) NULL,
    [TextBox_District] nvarchar(255) NULL,
    [TestNature] nvarchar(255) NULL,
    [BrGPS_N] nvarchar(255) NULL,
    [getnotes] nvarchar(max) NULL,
    [TestResult] nvarchar(255) NULL,
    [FlowName] nvarchar(255) NULL,
    [SiteNature] nvarchar(255) NULL,
    [CarType] nvarchar(255) NULL,
    [Branch_Type] nvarchar(255) NULL,
    [BrName] nvarchar(255) NULL,
    [TimeLimit] nvarchar(255) NULL,
    [SiteTypeID] nvarchar(255) NULL,
    [BrandType] nvarchar(255) NULL,
    [Choice] nvarchar(255) NULL,
    [RemainingProgress] nvarchar(255) NULL,
    [SiteType] nvarchar(255) NULL,
    [ProductName] nvarchar(255) NULL,
    [SiteGPS_E] nvarchar(255) NULL,
    [ContactPerson] nvarchar(255) NULL,
    [AdministrativeArea] nvarchar(255) NULL,
    [RegistryDate] datetime NULL,
    [ProtectionGrade] nvarchar(255) NULL,
    [ContactPerson_TEL] nvarchar(255) NULL,
    [SiteGPS_N] nvarchar(255) NULL,
    [VehicleCode] nvarchar(255) NULL,
    [ContactPerson_TEL1] nvarchar(255) NULL,
    [SiteGPS_H] nvarchar(255) NULL,
    [FullyMass] nvarchar(255) NULL,
    [SiteYearID] nvarchar(255) NULL,
    [DepartmentID] nvarchar(255) NULL,
    [Environment] nvarchar(255) NULL,
    [GeneralMass] nvarchar(255) NULL,
    [Scale] nvarchar(255) NULL,
    [DepartmentName] nvarchar(255) NULL,
    [SiteOverview] nvarchar(max) NULL,
    [LightningFrequency] nvarchar(255) NULL,
    [GPS_E] nvarchar(255) NULL,
    [SiteNotes] nvarchar(max) NULL,
    [LPZ] nvarchar(255) NULL,
    [BrSafetyOfficer] nvarchar(255) NULL,
    [GPS_N] nvarchar(255) NULL,
    [SiteBuildDate] datetime NULL,
    [SiteProduct] nvarchar(255) NULL,
    [BrSafetyOfficer_TEL] nvarchar(255) NULL,
    [reportstatename] nvarchar(255) NULL,
    [SiteClosingTime] datetime NULL,
    [TotalFloor] nvarchar(255) NULL,
    [BrSafetyOfficer_TEL1] nvarchar(255) NULL,
    [SiteContactPerson] nvarchar(255) NULL,
    [SiteDangerousSource] nvarchar(max) NULL,
    [TheFloor] nvarchar(255) NULL,
    [BrContactPerson] nvarchar(255) NULL,
    [SiteContactPerson_TEL] nvarchar(255) NULL,
    [DataAddnew_Operator] nvarchar(255) NULL,
    [JF_MJ] nvarchar(255) NULL,
    [BrContactPerson_TEL] nvarchar(255) NULL,
    [SiteContactPerson_TEL1] nvarchar(255) NULL,
    [DataAddnew_StartTime] datetime NULL,
    [SiteClass] nvarchar(255) NULL,
    [BrContactPerson_TEL1] nvarchar(255) NULL,
    [SiteSafetyOfficer] nvarchar(255) NULL,
    [ValidDate] datetime NULL,
    [SiteSafetyOfficer_TEL] nvarchar(255) NULL,
    [DangerNotice] int NULL,
    [SiteSafetyOfficer_TEL1] nvarchar(255) NULL,
    [FJ_number] int NULL,
    [UploadTag] nvarchar(255) NULL,
    [LastRecheckDate] datetime NULL,
    [WeatherState] nvarchar(255) NULL,
    [SoilState] nvarchar(255) NULL,
    [SoilResistivity] nvarchar(255) NULL,
    [TestCondition] nvarchar(255) NULL,
    [TestBasis] nvarchar(255) NULL,
    [TestEquipment] nvarchar(255) NULL,
    [TestPeroration] nvarchar(255) NULL,
    [Jianyi] nvarchar(255) NULL,
    [Notes] nvarchar(max) NULL,
    [TestHead] nvarchar(255) NULL,
    [TestPerson] nvarchar(255) NULL,
    [The_tester] nvarchar(255) NULL,
    [The_Read_Person] nvarchar(255) NULL,
    [The_Write_Person] nvarchar(255) NULL,
    [The_Draw_Person] nvarchar(255) NULL,
    [The_head_of_unit] nvarchar(255) NULL,
    [The_Test_Car] nvarchar(255) NULL,
    [The_Driver] nvarchar(255) NULL,
    PRIMARY KEY ([SerialNumber], [LicenseNumber])
)
GO
CREATE TABLE [FLDQJC_Charge_Flow] (
    [Confire_People] nvarchar(255) NULL,
    [LicenseNumber] nvarchar(255) NULL
)
GO
CREATE TABLE [FLDQJC_Province_site] (
    [DetectionUnit_Code] nvarchar(255) NULL,
    [DetectionCycle] nvarchar(255) NULL,
    [siteisclosing] nvarchar(255) NULL,
    [SiteID] nvarchar(255) NULL,
    [UnitID] uniqueidentifier NULL,
    [BranchID] uniqueidentifier NULL,
    [DetectionUnit] nvarchar(255) NULL,
    [SiteClosingTime] datetime NULL,
    [CreateTime] datetime NULL,
    [BrISClosing] nvarchar(255) NULL,
    [ReceivableCost] nvarchar(255) NULL,
    [state] int NULL,
    [ISClosing] nvarchar(255) NULL,
    [LicenseNumber] nvarchar(255) NULL,
    [IndustryType] nvarchar(255) NULL,
    [City] nvarchar(255) NULL,
    [DepartmentID] nvarchar(255) NULL,
    [DepartmentName] nvarchar(255) NULL,
    [District] nvarchar(255) NULL,
    [BrAddress] nvarchar(255) NULL,
    [UnitName] nvarchar(255) NULL,
    [IndustryID] nvarchar(255) NULL,
    [Industry_Type] nvarchar(255) NULL,
    [Address] nvarchar(255) NULL,
    [GPS_N] nvarchar(255) NULL,
    [GPS_E] nvarchar(255) NULL,
    [ContactPerson] nvarchar(255) NULL,
    [ContactPerson_TEL] nvarchar(255) NULL,
    [ContactPerson_TEL1] nvarchar(255) NULL,
    [BrName] nvarchar(255) NULL,
    [BranchTypeID] nvarchar(255) NULL,
    [Branch_Type] nvarchar(255) NULL,
    [BrGPS_N] nvarchar(255) NULL,
    [BrGPS_E] nvarchar(255) NULL,
    [BrContactPerson] nvarchar(255) NULL,
    [BrContactPerson_TEL] nvarchar(255) NULL,
    [BrContactPerson_TEL1] nvarchar(255) NULL,
    [SiteName] nvarchar(255) NULL,
    [ProtectionGrade] nvarchar(255) NULL,
    [ReceiptsCost] int NULL
)
GO
CREATE TABLE [FLDQJC_Standard_Group] (
    [LicenseNumber] nvarchar(255) NULL
)
GO
CREATE TABLE [FLDQJC_Statistics_CityDetailed] (
    [ID] nvarchar(255) NULL,
    [Number] nvarchar(255) NULL,
    [DetectionUnit] nvarchar(255) NULL,
    [City] nvarchar(255) NULL,
    [CreateTime] datetime NULL,
    [DetectionUnit_Code] nvarchar(255) NULL,
    [City_Code] nvarchar(255) NULL,
    [County_Code] nvarchar(255) NULL,
    [IndustryType] nvarchar(255) NULL,
    [Industry_Type] nvarchar(255) NULL,
    [FindDate] nvarchar(255) NULL,
    [ShouldDetection] nvarchar(255) NULL,
    [YearShouldDetection] int NULL,
    [CloseDown] nvarchar(255) NULL,
    [YearCloseDown] int NULL,
    [Detection] nvarchar(255) NULL,
    [YearDetection] int NULL,
    [Qualified] int NULL,
    [YearQualified] int NULL,
    [Hidden] int NULL,
    [YearHidden] int NULL,
    [Recheck] int NULL,
    [YearRecheck] int NULL,
    [TwiceShouldDetection] nvarchar(255) NULL,
    [SecondShouldDetection] int NULL,
    [TwiceCloseDown] nvarchar(255) NULL,
    [SecondClose] int NULL,
    [TwiceDetection] nvarchar(255) NULL,
    [FirstDetection] int NULL,
    [TwiceQualified] nvarchar(255) NULL,
    [FirstQualified] int NULL,
    [TwiceHidden] nvarchar(255) NULL,
    [FirstHidden] int NULL,
    [TwiceRecheck] nvarchar(255) NULL,
    [FirstRecheck] int NULL,
    [SecondDetection] int NULL,
    [SecondQualified] int NULL,
    [SecondHidden] int NULL,
    [SecondRecheck] int NULL,
    [Z1] int NULL,
    [Z2] int NULL,
    [Z3] int NULL,
    [Z4] int NULL
)
GO
CREATE TABLE [FLDQJC_Statistics_CityDetailed_RE] (
    [type] nvarchar(255) NULL,
    [date] nvarchar(255) NULL,
    [ID] nvarchar(255) NULL
)
GO
CREATE TABLE [FLDQJC_Statistics_CityDetailed_State] (
    [Server_Isalive] nvarchar(255) NULL,
    [Cal_State] nvarchar(255) NULL,
    [Call_Time] datetime NULL,
    [Current_Number] nvarchar(255) NULL,
    [Start_Time] datetime NULL,
    [LicenseNumber] nvarchar(255) NULL,
    [End_Time] datetime NULL,
    [Get_Already] nvarchar(255) NULL,
    [Total_Number] nvarchar(255) NULL,
    [IndustryType] nvarchar(255) NULL,
    [Call_Name] nvarchar(255) NULL,
    [The_All_Date] datetime NULL,
    [Is_All_Date] datetime NULL
)
GO
CREATE TABLE [FLDQJC_Statistics_CityDetailed_WholeMonth] (
    [date] nvarchar(255) NULL,
    [Number] nvarchar(255) NULL,
    [IndustryType] nvarchar(255) NULL,
    [DetectionUnit_Code] nvarchar(255) NULL,
    [ID] nvarchar(255) NULL,
    [City_Code] nvarchar(255) NULL,
    [County_Code] nvarchar(255) NULL,
    [City] nvarchar(255) NULL,
    [DetectionUnit] nvarchar(255) NULL,
    [Industry_Type] nvarchar(255) NULL,
    [FindDate] nvarchar(255) NULL,
    [n1] int NULL,
    [n2] int NULL,
    [n3] int NULL,
    [n4] int NULL,
    [n5] int NULL,
    [n6] int NULL,
    [n7] int NULL,
    [n8] int NULL,
    [n9] int NULL,
    [n10] int NULL,
    [n11] int NULL,
    [n12] int NULL,
    [n13] int NULL,
    [n14] int NULL,
    [n15] int NULL,
    [n16] int NULL,
    [Z2] int NULL,
    [Z3] int NULL,
    [Z1] int NULL,
    [Z4] int NULL
)
GO
CREATE TABLE [FLDQJC_TestHiddenDanger] (
    [SerialNumber] nvarchar(255) NULL,
    [HiddenDangerID] nvarchar(255) NOT NULL PRIMARY KEY,
    [GreatTime] datetime NULL,
    [LicenseNumber] nvarchar(255) NULL,
    [HiddenDangerItem] nvarchar(255) NULL,
    [RecheckDate] nvarchar(255) NULL,
    [YHSequenceNumber] nvarchar(255) NULL,
    [RecheckResult] nvarchar(255) NULL,
    [SiteYearID] nvarchar(255) NULL,
    [RecheckValue] nvarchar(255) NULL,
    [UploadTag] nvarchar(255) NULL,
    [TestStandard1] nvarchar(255) NULL
)
GO
CREATE TABLE [FLDQJC_TestItem] (
    [SerialNumber] nvarchar(255) NULL,
    [ChargeUnitPrice] nvarchar(255) NULL,
    [ChargeTag] nvarchar(255) NULL,
    [ChargeItem] nvarchar(255) NULL,
    [LicenseNumber] nvarchar(255) NULL,
    [testdate] datetime NULL,
    [IsCalculatedEnvironment] nvarchar(255) NULL,
    [ChargeStandard] nvarchar(255) NULL,
    [SequenceNumber] nvarchar(255) NULL,
    [IsCalculatedHeight] nvarchar(255) NULL,
    [ChargeStandardID] nvarchar(255) NULL,
    [MeasureValue] nvarchar(255) NULL,
    [ChargeUnit] nvarchar(255) NULL,
    [TestItemID] nvarchar(255) NOT NULL PRIMARY KEY,
    [GreatTime] datetime NULL,
    [ItemCategory2] nvarchar(255) NULL,
    [ItemEnvironment] nvarchar(255) NULL,
    [SiteYearID] nvarchar(255) NULL,
    [TempLateTag] nvarchar(255) NULL,
    [TestItem] nvarchar(255) NULL,
    [TestItemHeight] nvarchar(255) NULL,
    [TestItemNumber] nvarchar(255) NULL,
    [TestItemUnit] nvarchar(255) NULL,
    [TestStandard] nvarchar(255) NULL,
    [UploadTag] nvarchar(255) NULL,
    [ProtectionGrade] nvarchar(255) NULL
)
GO
CREATE TABLE [FLDQJC_UnitsFile] (
    [DetectionUnit_Code] nvarchar(255) NULL,
    [UnitName] nvarchar(255) NULL,
    [UnitID] uniqueidentifier NULL,
    [TestMark] nvarchar(255) NULL,
    [IndustryID] nvarchar(255) NULL,
    [ISClosing] nvarchar(255) NULL,
    [SortID] nvarchar(255) NULL,
    [LicenseNumber] nvarchar(255) NULL,
    [CreateTime] datetime NULL,
    [EntryPersonnel] nvarchar(255) NULL,
    [City] nvarchar(255) NULL,
    [Industry_Type] nvarchar(255) NULL,
    [BranchID] nvarchar(255) NULL,
    [AdministrativeUnit] nvarchar(255) NULL,
    [Address] nvarchar(255) NULL,
    [ContactPerson] nvarchar(255) NULL,
    [District] nvarchar(255) NULL,
    [CertificateNumber] nvarchar(255) NULL,
    [AdministrativeArea] nvarchar(255) NULL,
    [ContactPersonPost] nvarchar(255) NULL,
    [GPS_N] nvarchar(255) NULL,
    [SafetyOfficer] nvarchar(255) NULL,
    [GPS_E] nvarchar(255) NULL,
    [ORGCode] nvarchar(255) NULL,
    [ContactPerson_TEL] nvarchar(255) NULL,
    [GPS_H] nvarchar(255) NULL,
    [SafetyOfficer_TEL] nvarchar(255) NULL,
    [UnitNature] nvarchar(255) NULL,
    [ContactPerson_TEL1] nvarchar(255) NULL,
    [BusinessScope] nvarchar(255) NULL,
    [UnitType] nvarchar(255) NULL,
    [DetectionUnit] nvarchar(255) NULL,
    [BuildDate] datetime NULL,
    [DangerousSource] nvarchar(max) NULL,
    [SafetyOfficer_TEL1] nvarchar(255) NULL,
    [UnitOverview] nvarchar(max) NULL,
    [Product] nvarchar(255) NULL,
    [Province] nvarchar(255) NULL,
    [RegisteredCapital] nvarchar(255) NULL,
    [Corporation] nvarchar(255) NULL,
    [ZIP] nvarchar(255) NULL,
    [Corporation_TEL] nvarchar(255) NULL,
    [CorporationPost] nvarchar(255) NULL,
    [Corporation_TEL1] nvarchar(255) NULL,
    [SafetyOfficerPost] nvarchar(255) NULL,
    [LPSInstall] nvarchar(255) NULL,
    [Email] nvarchar(255) NULL,
    [DisasterHistory] nvarchar(max) NULL,
    [ClosingTime] datetime NULL,
    [RiskEvaluation] nvarchar(255) NULL,
    [OpenBank] nvarchar(255) NULL,
    [PersonnelNumbers] nvarchar(255) NULL,
    [BankNumber] nvarchar(255) NULL,
    [BuildingHighest] nvarchar(255) NULL,
    [EffectiveDate] datetime NULL,
    [BuildingArea] nvarchar(255) NULL,
    [OpenTime] datetime NULL,
    [FloorArea] nvarchar(255) NULL,
    [Notes] nvarchar(max) NULL,
    [LPSafeDuty] nvarchar(255) NULL,
    [LpsOverview] nvarchar(max) NULL,
    [LWReceiving] nvarchar(255) NULL,
    [CheckORacceptance] nvarchar(255) NULL,
    [LDEP] nvarchar(255) NULL,
    [LPSTest] nvarchar(255) NULL,
    [SafeEducation] nvarchar(255) NULL,
    [LSWfile] nvarchar(255) NULL,
    [BranchNumber] nvarchar(255) NULL,
    [SiteNumber] nvarchar(255) NULL,
    [State_Change_Info] nvarchar(max) NULL,
    [department] nvarchar(255) NULL,
    [DepartmentID] nvarchar(255) NULL,
    [state] nvarchar(255) NULL,
    [DepartmentName] nvarchar(255) NULL,
    [UploadTag] nvarchar(255) NULL,
    [UploadTime] datetime NULL,
    [UploadState] nvarchar(255) NULL,
    [UploadUser] nvarchar(255) NULL,
    [upload_machine] nvarchar(255) NULL
)
GO
CREATE TABLE [FLDQJC_UnitsFile_Branch] (
    [DetectionUnit_Code] nvarchar(255) NULL,
    [UnitID] uniqueidentifier NULL,
    [TestMark] nvarchar(255) NULL,
    [BrName] nvarchar(255) NULL,
    [BranchID] uniqueidentifier NULL,
    [BranchTypeID] nvarchar(255) NULL,
    [BrISClosing] nvarchar(255) NULL,
    [LicenseNumber] nvarchar(255) NULL,
    [CreateTime] datetime NULL,
    [EntryPersonnel] nvarchar(255) NULL,
    [City] nvarchar(255) NULL,
    [SortID] nvarchar(255) NULL,
    [BranchTag] nvarchar(255) NULL,
    [BrAddress] nvarchar(255) NULL,
    [Branch_Type] nvarchar(255) NULL,
    [District] nvarchar(255) NULL,
    [BrGPS_N] nvarchar(255) NULL,
    [BrDangerousSource] nvarchar(max) NULL,
    [BrGPS_E] nvarchar(255) NULL,
    [BrZIP] nvarchar(255) NULL,
    [BrGPS_H] nvarchar(255) NULL,
    [BrEmail] nvarchar(255) NULL,
    [BrBuildDate] datetime NULL,
    [BrContactPerson] nvarchar(255) NULL,
    [BrSafetyOfficer] nvarchar(255) NULL,
    [BrOverview] nvarchar(max) NULL,
    [BrContactPerson_TEL] nvarchar(255) NULL,
    [BrSafetyOfficerPost] nvarchar(255) NULL,
    [BrProduct] nvarchar(255) NULL,
    [BrContactPerson_TEL1] nvarchar(255) NULL,
    [BrSafetyOfficer_TEL] nvarchar(255) NULL,
    [DepartmentID] nvarchar(255) NULL,
    [BrSafetyOfficer_TEL1] nvarchar(255) NULL,
    [DepartmentName] nvarchar(255) NULL,
    [BrContactPersonPost] nvarchar(255) NULL,
    [BrLPSInstall] nvarchar(255) NULL,
    [BrClosingTime] datetime NULL,
    [SiteNumber] nvarchar(255) NULL,
    [BRDepartment] nvarchar(255) NULL,
    [state] nvarchar(255) NULL,
    [State_Change_Info] nvarchar(max) NULL,
    [DetectionUnit] nvarchar(255) NULL
)
GO
CREATE TABLE [FLDQJC_UnitsFile_Charge] (
    [DetectionUnit_Code] nvarchar(255) NULL,
    [TestPopedom] nvarchar(255) NULL,
    [UnitName] nvarchar(255) NULL,
    [ChargeID] nvarchar(255) NULL,
    [UnitID] uniqueidentifier NULL,
    [Test_Year] nvarchar(255) NULL,
    [AdjustCost] nvarchar(255) NULL,
    [ContactPerson] nvarchar(255) NULL,
    [LicenseNumber] nvarchar(255) NULL,
    [ReceiptsCost] int NULL,
    [testdate] datetime NULL,
    [GPS_E] nvarchar(255) NULL,
    [SiteName] nvarchar(255) NULL,
    [DetectionUnit] nvarchar(255) NULL,
    [CurrentStatus] nvarchar(255) NULL,
    [ContactPerson_TEL] nvarchar(255) NULL,
    [ReceivableCost] nvarchar(255) NULL,
    [GPS_N] nvarchar(255) NULL,
    [PreviousYearCost] nvarchar(255) NULL,
    [report_number] nvarchar(255) NULL,
    [DepartmentName] nvarchar(255) NULL,
    [BranchName] nvarchar(255) NULL,
    [AdjustPerson] nvarchar(255) NULL,
    [CurrentStatus_name] nvarchar(255) NULL,
    [BargainPerson] nvarchar(255) NULL,
    [Industry_Type] nvarchar(255) NULL,
    [InvoicePerson] nvarchar(255) NULL,
    [ChargesDate] datetime NULL,
    [Remark] nvarchar(max) NULL,
    [InvoiceValue] nvarchar(255) NULL,
    [InvoiceDate] datetime NULL,
    [InvoiceNo] nvarchar(255) NULL,
    [ResponsiblePerson] nvarchar(255) NULL,
    [DataAddnew_Operator] nvarchar(255) NULL,
    [DataAddnew_Time] datetime NULL,
    [The_archive] nvarchar(255) NULL
)
GO
CREATE TABLE [FLDQJC_UnitsFile_Site] (
    [TestMark] nvarchar(255) NULL,
    [SiteName] nvarchar(255) NULL,
    [BranchID] uniqueidentifier NULL,
    [SiteID] nvarchar(255) NULL,
    [siteisclosing] nvarchar(255) NULL,
    [UnitName] nvarchar(255) NULL,
    [DetectionUnit_Code] nvarchar(255) NULL,
    [UnitID] uniqueidentifier NULL,
    [SiteSfetyofficer_tel] nvarchar(255) NULL,
    [CreateTime] datetime NULL,
    [EntryPersonnel] nvarchar(255) NULL,
    [SiteClosingTime] datetime NULL,
    [IndustryID] nvarchar(255) NULL,
    [BranchName] nvarchar(255) NULL,
    [SortID] nvarchar(255) NULL,
    [DetectionCycle] nvarchar(255) NULL,
    [LicenseNumber] nvarchar(255) NULL,
    [IndustryType] nvarchar(255) NULL,
    [state] int NULL,
    [City] nvarchar(255) NULL,
    [BranchTypeID] nvarchar(255) NULL,
    [State_Change_Info] nvarchar(max) NULL,
    [District] nvarchar(255) NULL,
    [BranchType] nvarchar(255) NULL,
    [SiteAddress] nvarchar(255) NULL,
    [SiteTypeID] nvarchar(255) NULL,
    [SiteType] nvarchar(255) NULL,
    [SiteGPS_E] nvarchar(255) NULL,
    [SiteGPS_N] nvarchar(255) NULL,
    [ProtectionGrade] nvarchar(255) NULL,
    [SiteGPS_H] nvarchar(255) NULL,
    [Environment] nvarchar(255) NULL,
    [SiteBuildDate] datetime NULL,
    [Scale] nvarchar(255) NULL,
    [SiteOverview] nvarchar(max) NULL,
    [SiteProduct] nvarchar(255) NULL,
    [SiteDangerousSource] nvarchar(max) NULL,
    [LPSInstall] nvarchar(255) NULL,
    [LightningFrequency] nvarchar(255) NULL,
    [TotalFloor] nvarchar(255) NULL,
    [TheFloor] nvarchar(255) NULL,
    [BrandType] nvarchar(255) NULL,
    [ProductName] nvarchar(255) NULL,
    [CarType] nvarchar(255) NULL,
    [RegistryDate] datetime NULL,
    [VehicleCode] nvarchar(255) NULL,
    [FullyMass] nvarchar(255) NULL,
    [GeneralMass] nvarchar(255) NULL,
    [DepartmentID] nvarchar(255) NULL,
    [DepartmentName] nvarchar(255) NULL,
    [DetectionUnit] nvarchar(255) NULL,
    [SiteSafetyOfficer] nvarchar(255) NULL,
    [SiteSafetyOfficerPost] nvarchar(255) NULL,
    [SiteSafetyOfficer_TEL] nvarchar(255) NULL,
    [SiteSafetyOfficer_TEL1] nvarchar(255) NULL,
    [SiteContactPerson] nvarchar(255) NULL,
    [SiteContactPersonPost] nvarchar(255) NULL,
    [SiteContactPerson_TEL] nvarchar(255) NULL,
    [SiteContactPerson_TEL1] nvarchar(255) NULL,
    [GPSTag] nvarchar(255) NULL,
    [ValidDate] nvarchar(255) NULL,
    [ReceivableCost] nvarchar(255) NULL
)
GO
CREATE TABLE [FLSJPJ_Province_item] (
    [City] nvarchar(255) NULL,
    [DetectionUnit] nvarchar(255) NULL,
    [ItemName] nvarchar(255) NULL,
    [ItemDescribe] nvarchar(max) NULL,
    [ConstructionUnit] nvarchar(255) NULL,
    [SiteAddress] nvarchar(255) NULL,
    [ItemStages] nvarchar(255) NULL,
    [DetectionUnit_Code] nvarchar(255) NULL,
    [testdate] datetime NULL,
    [usetype] nvarchar(255) NULL
)
GO
CREATE TABLE [FLYSJC_BasicInformation] (
    [DetectionUnit] nvarchar(255) NULL,
    [DetectionUnit_Code] nvarchar(255) NULL,
    [ItemID] nvarchar(255) NULL,
    [ItemName] nvarchar(255) NULL,
    [TestMark] int NULL,
    [BarCodeImage] varbinary(max) NULL,
    [SubmitTime] datetime NULL,
    [Operator] nvarchar(255) NULL,
    [City] nvarchar(255) NULL,
    [ReportTypeName] nvarchar(255) NULL,
    [SubprojectID] nvarchar(255) NULL,
    [ItemDescribe] nvarchar(max) NULL,
    [SerialNumber] nvarchar(255) NULL,
    [CurrentStatusTag] int NULL,
    [TestPopedom] nvarchar(255) NULL,
    [LicenseNumber] nvarchar(255) NULL,
    [DataAddnew_Operator] nvarchar(255) NULL,
    [barcode] nvarchar(255) NULL,
    [ConstructionUnit] nvarchar(255) NULL,
    [CurrentStatus] nvarchar(255) NULL,
    [testdate] datetime NULL,
    [Number_No] nvarchar(255) NULL,
    [ConstructionUnitPerson] nvarchar(255) NULL,
    [FlowName] nvarchar(255) NULL,
    [TimeLimit] nvarchar(255) NULL,
    [SiteAddress] nvarchar(255) NULL,
    [ApprovalState] nvarchar(255) NULL,
    [ConstructionUnitPerson_TEL] nvarchar(255) NULL,
    [RemainingProgress] nvarchar(255) NULL,
    [ReportState] nvarchar(255) NULL,
    [ConstructionUnitPerson_TEL1] nvarchar(255) NULL,
    [ReportType] nvarchar(255) NULL,
    [DesignUnit] nvarchar(255) NULL,
    [Detection_unit] nvarchar(255) NULL,
    [DesignUnitPerson] nvarchar(255) NULL,
    [SiteID] nvarchar(255) NULL,
    [DesignUnitPerson_TEL] nvarchar(255) NULL,
    [DesignUnitPerson_TEL1] nvarchar(255) NULL,
    [ConstructUnit] nvarchar(255) NULL,
    [ConstructUnitPerson] nvarchar(255) NULL,
    [ConstructUnitPerson_TEL] nvarchar(255) NULL,
    [ConstructUnitPerson_TEL1] nvarchar(255) NULL,
    [UnitName] nvarchar(255) NULL,
    [Province] nvarchar(255) NULL,
    [Industry_Type] nvarchar(255) NULL,
    [District] nvarchar(255) NULL,
    [BranchName] nvarchar(255) NULL,
    [SiteGPS_E] nvarchar(255) NULL,
    [Branch_Type] nvarchar(255) NULL,
    [SiteGPS_N] nvarchar(255) NULL,
    [SiteName] nvarchar(255) NULL,
    [SiteGPS_H] nvarchar(255) NULL,
    [SiteNature] nvarchar(255) NULL,
    [Environment] nvarchar(255) NULL,
    [SiteType] nvarchar(255) NULL,
    [Scale] nvarchar(255) NULL,
    [LWH] nvarchar(255) NULL,
    [LightningFrequency] nvarchar(255) NULL,
    [SiteOverview] nvarchar(max) NULL,
    [ProtectionGrade] nvarchar(255) NULL,
    [TotalFloor] nvarchar(255) NULL,
    [TheFloor] nvarchar(255) NULL,
    [LastRecheckDate] datetime NULL,
    [ValidDate] datetime NULL,
    [BrSafetyOfficer] nvarchar(255) NULL,
    [UnitCPName] nvarchar(255) NULL,
    [BrSafetyOfficer_TEL] nvarchar(255) NULL,
    [UnitCPPhone] nvarchar(255) NULL,
    [BrSafetyOfficer_TEL1] nvarchar(255) NULL,
    [BrContactPerson] nvarchar(255) NULL,
    [BrContactPerson_TEL] nvarchar(255) NULL,
    [BrContactPerson_TEL1] nvarchar(255) NULL,
    [Test_Year] nvarchar(255) NULL,
    [WeatherState] nvarchar(255) NULL,
    [TestType] nvarchar(255) NULL,
    [TestNature] nvarchar(255) NULL,
    [TestResult] nvarchar(255) NULL,
    [TestHead] nvarchar(255) NULL,
    [TestPerson] nvarchar(255) NULL,
    [TestPeroration] nvarchar(255) NULL,
    [LPZ] nvarchar(255) NULL,
    [SoilState] nvarchar(255) NULL,
    [SoilResistivity] nvarchar(255) NULL,
    [SeasonalFactors] nvarchar(255) NULL,
    [TestCondition] nvarchar(255) NULL,
    [DangerNotice] int NULL,
    [FJ_number] int NULL,
    [TestBasis] nvarchar(255) NULL,
    [TestEquipment] nvarchar(255) NULL,
    [TD_TJ] nvarchar(255) NULL,
    [Jianyi] nvarchar(255) NULL,
    [Notes] nvarchar(max) NULL,
    [TestCost_HS] nvarchar(255) NULL,
    [Number] nvarchar(255) NULL,
    [GPSTag] nvarchar(255) NULL,
    [DataAddnew_StartTime] datetime NULL,
    [ReportStateName] nvarchar(255) NULL,
    [DataAddnew_StopTime] datetime NULL,
    [Choice] nvarchar(255) NULL,
    [DataAddnew_Computer] nvarchar(255) NULL,
    [The_Test_Car] nvarchar(255) NULL,
    [getperson] nvarchar(255) NULL,
    [The_tester] nvarchar(255) NULL,
    [responsibleperson] nvarchar(255) NULL,
    [The_Read_Person] nvarchar(255) NULL,
    [getnotes] nvarchar(max) NULL,
    [The_Write_Person] nvarchar(255) NULL,
    [The_Draw_Person] nvarchar(255) NULL,
    [The_head_of_unit] nvarchar(255) NULL,
    [The_Driver] nvarchar(255) NULL
)
GO
CREATE TABLE [FLYSJC_Statistics_City] (
    [District_Number] nvarchar(255) NULL,
    [ID] nvarchar(255) NULL,
    [District] nvarchar(255) NULL,
    [DetectionUnit] nvarchar(255) NULL,
    [ItemName] nvarchar(255) NULL,
    [ItemDescribe] nvarchar(max) NULL,
    [Qualified] int NULL,
    [Hidden] int NULL,
    [Recheck] int NULL
)
GO
CREATE TABLE [FLYSJC_Statistics_County] (
    [District_Number] nvarchar(255) NULL,
    [ID] nvarchar(255) NULL,
    [District] nvarchar(255) NULL,
    [DetectionUnit] nvarchar(255) NULL,
    [ItemName] nvarchar(255) NULL,
    [ItemDescribe] nvarchar(max) NULL,
    [Qualified] int NULL,
    [Hidden] int NULL,
    [Recheck] int NULL
)
GO
CREATE TABLE [FLYSJC_Statistics_Province] (
    [District_Number] nvarchar(255) NULL,
    [ID] nvarchar(255) NULL,
    [District] nvarchar(255) NULL,
    [DetectionUnit] nvarchar(255) NULL,
    [ItemName] nvarchar(255) NULL,
    [ItemDescribe] nvarchar(max) NULL,
    [Qualified] int NULL,
    [Hidden] int NULL,
    [Recheck] int NULL
)
GO
CREATE TABLE [FLYSJC_TestHiddenDanger] (
    [SerialNumber] nvarchar(255) NULL,
    [HiddenDangerID] nvarchar(255) NOT NULL PRIMARY KEY,
    [GreatTime] datetime NULL,
    [LicenseNumber] nvarchar(255) NULL,
    [HiddenDangerItem] nvarchar(255) NULL,
    [ItemID] nvarchar(255) NULL,
    [YHSequenceNumber] nvarchar(255) NULL,
    [RecheckResult] nvarchar(255) NULL,
    [RecheckDate] nvarchar(255) NULL,
    [RecheckValue] nvarchar(255) NULL,
    [TestStandard1] nvarchar(255) NULL,
    [ItemSort] nvarchar(255) NULL,
    [UploadTag] nvarchar(255) NULL
)
GO
CREATE TABLE [FLYSJC_TestItem] (
    [SerialNumber] nvarchar(255) NULL,
    [ItemSort] nvarchar(255) NULL,
    [LicenseNumber] nvarchar(255) NULL,
    [MeasureValue] nvarchar(255) NULL,
    [SequenceNumber] nvarchar(255) NULL,
    [TestItemID] nvarchar(255) NOT NULL PRIMARY KEY,
    [GreatTime] datetime NULL,
    [ItemID] nvarchar(255) NULL,
    [TestItem] nvarchar(255) NULL,
    [TestStandard] nvarchar(255) NULL,
    [TestItemUnit] nvarchar(255) NULL,
    [ItemCategory2] nvarchar(255) NULL,
    [TempLateTag] nvarchar(255) NULL,
    [UploadTag] nvarchar(255) NULL,
    [ChargeTag] nvarchar(255) NULL,
    [ChargeItem] nvarchar(255) NULL,
    [ChargeUnit] nvarchar(255) NULL,
    [IsCalculatedHeight] nvarchar(255) NULL,
    [TestItemHeight] nvarchar(255) NULL,
    [IsCalculatedEnvironment] nvarchar(255) NULL,
    [ItemEnvironment] nvarchar(255) NULL,
    [ChargeStandard] nvarchar(255) NULL,
    [ChargeStandardID] nvarchar(255) NULL,
    [ChargeUnitPrice] nvarchar(255) NULL
)
GO
CREATE TABLE [History_Gone] (
    [BrAddress] nvarchar(255) NULL,
    [BrContactPerson] nvarchar(255) NULL,
    [BrContactPerson_TEL] nvarchar(255) NULL,
    [BrGPS_E] nvarchar(255) NULL,
    [BrGPS_N] nvarchar(255) NULL,
    [BrName] nvarchar(255) NULL,
    [BranchID] nvarchar(255) NULL,
    [BranchTypeID] nvarchar(255) NULL,
    [Branch_Type] nvarchar(255) NULL,
    [City] nvarchar(255) NULL,
    [ContactPerson] nvarchar(255) NULL,
    [ContactPerson_TEL] nvarchar(255) NULL,
    [DepartmentID] nvarchar(255) NULL,
    [DepartmentName] nvarchar(255) NULL,
    [DetectionCycle] nvarchar(255) NULL,
    [District] nvarchar(255) NULL,
    [GPS_E] nvarchar(255) NULL,
    [GPS_N] nvarchar(255) NULL,
    [IndustryID] nvarchar(255) NULL,
    [Industry_Type] nvarchar(255) NULL,
    [ProtectionGrade] nvarchar(255) NULL,
    [Province] nvarchar(255) NULL,
    [SerialNumber] nvarchar(255) NULL,
    [SiteName] nvarchar(255) NULL,
    [Site_District] nvarchar(255) NULL,
    [UnitID] nvarchar(255) NULL,
    [UnitName] nvarchar(255) NULL,
    [SiteGPS_E] nvarchar(255) NULL,
    [SiteGPS_N] nvarchar(255) NULL,
    [SiteType] nvarchar(255) NULL
)
GO
CREATE TABLE [licenseregister] (
    [UnitName] nvarchar(255) NULL,
    [MachineCode] nvarchar(255) NULL,
    [unit] nvarchar(255) NULL,
    [LicenseCode] nvarchar(255) NULL,
    [DB_password] nvarchar(255) NULL,
    [DB_user_name] nvarchar(255) NULL,
    [databasename] nvarchar(255) NULL,
    [servername] nvarchar(255) NULL
)
GO
CREATE TABLE [LicenseRegister_Collective] (
    [StopTime] datetime NULL,
    [LicenseNumber] nvarchar(255) NULL,
    [DetectionUnit] nvarchar(255) NULL,
    [UnitName] nvarchar(255) NULL,
    [ID] nvarchar(255) NULL,
    [UnitCode] nvarchar(255) NULL,
    [Authorized_Serial_Number] nvarchar(255) NULL,
    [Province] nvarchar(255) NULL,
    [City] nvarchar(255) NULL,
    [District] nvarchar(255) NULL,
    [AuthorizeMode] nvarchar(255) NULL,
    [RegisterType] nvarchar(255) NULL,
    [SoftWare_Name] nvarchar(255) NULL,
    [SoftWare_Name_EN] nvarchar(255) NULL,
    [HostUnit] nvarchar(255) NULL,
    [Remark] nvarchar(max) NULL
)
GO
CREATE TABLE [licenseregister_order] (
    [LicenseNumber] nvarchar(255) NULL,
    [MachineCode] nvarchar(255) NULL,
    [name] nvarchar(255) NULL,
    [Auditstatus] nvarchar(255) NULL,
    [UnitName] nvarchar(255) NULL,
    [databasename] nvarchar(255) NULL,
    [Authorized_Serial_Number] nvarchar(255) NULL,
    [Organization_code] nvarchar(255) NULL,
    [personal_id] nvarchar(255) NULL,
    [servername] nvarchar(255) NULL,
    [Province] nvarchar(255) NULL,
    [The_Net_Type] nvarchar(255) NULL,
    [City] nvarchar(255) NULL,
    [name_Phone] nvarchar(255) NULL,
    [District] nvarchar(255) NULL,
    [personalID_Scanning] varbinary(max) NULL,
    [UnitOfNature] nvarchar(255) NULL,
    [RegistrationType] nvarchar(255) NULL,
    [DetectAptiude_NO] nvarchar(255) NULL,
    [ID] int IDENTITY(1,1) NOT NULL PRIMARY KEY,
    [The_Business_License_Scanning] varbinary(max) NULL,
    [DetectAptiudeNO_Image] varbinary(max) NULL,
    [Line_IP] nvarchar(255) NULL
)
GO
CREATE TABLE [LicenseRegister_personal] (
    [name] nvarchar(255) NULL,
    [UnitName] nvarchar(255) NULL,
    [personal_id] nvarchar(255) NULL,
    [LicenseNumber] nvarchar(255) NULL,
    [Turn_On_Safety] nvarchar(255) NULL
)
GO
CREATE TABLE [Limits_Action] (
    [LicenseNumber] nvarchar(255) NULL,
    [ActionID] nvarchar(255) NULL,
    [ActionName] nvarchar(255) NULL,
    [SingleOrder] nvarchar(255) NULL,
    [ActionDescription] nvarchar(max) NULL,
    [Action] nvarchar(255) NULL,
    [CreateTime] datetime NULL,
    [CreatorID] nvarchar(255) NULL,
    [CreatorName] nvarchar(255) NULL,
    [ViewMode] nvarchar(255) NULL
)
GO
CREATE TABLE [Limits_ActionGroupRelation] (
    [GroupID] uniqueidentifier NULL,
    [ID] nvarchar(255) NULL,
    [LicenseNumber] nvarchar(255) NULL,
    [GroupName] nvarchar(255) NULL,
    [ActionName] nvarchar(255) NULL,
    [GroupDescription] nvarchar(max) NULL,
    [ActionID] nvarchar(255) NULL,
    [ActionDescription] nvarchar(max) NULL,
    [ActionTag] nvarchar(255) NULL,
    [GreatorID] nvarchar(255) NULL,
    [GreatorName] nvarchar(255) NULL,
    [CreatTime] datetime NULL
)
GO
CREATE TABLE [limits_function] (
    [UserID] nvarchar(255) NULL,
    [menuisenabled] nvarchar(255) NULL,
    [menuLevel] int NULL,
    [menup] nvarchar(255) NULL,
    [LicenseNumber] nvarchar(255) NULL,
    [MenuNo] nvarchar(255) NULL
)
GO
CREATE TABLE [Limits_Group] (
    [SingleOrder] nvarchar(255) NULL,
    [GroupID] uniqueidentifier NULL,
    [GroupName] nvarchar(255) NULL,
    [LicenseNumber] nvarchar(255) NULL,
    [GroupDescription] nvarchar(max) NULL,
    [GreatorID] nvarchar(255) NULL,
    [GreatorName] nvarchar(255) NULL,
    [CreateTime] datetime NULL
)
GO
CREATE TABLE [Limits_User] (
    [alive_time] datetime NULL,
    [name] nvarchar(255) NULL,
    [Unit] nvarchar(255) NULL,
    [LastLoginTime] datetime NULL,
    [DownTime] datetime NULL,
    [LicenseNumber] nvarchar(255) NULL,
    [personal_id] nvarchar(255) NULL,
    [UserID] uniqueidentifier NULL,
    [Logo_back] varbinary(max) NULL,
    [DepartmentID] nvarchar(255) NULL,
    [Password] nvarchar(255) NULL,
    [DepartmentName] nvarchar(255) NULL,
    [LoginTag] int NULL,
    [LoginTime] datetime NULL,
    [DetectionUnit_Code] nvarchar(255) NULL,
    [CreatTime] datetime NULL,
    [Post] nvarchar(255) NULL,
    [sex] nvarchar(255) NULL,
    [ComputerName] nvarchar(255) NULL,
    [ID] int IDENTITY(1,1) NOT NULL PRIMARY KEY,
    [DetectionUnit] nvarchar(255) NULL,
    [GreatorID] nvarchar(255) NULL,
    [status] nvarchar(255) NULL,
    [ComputerSerialNumber] nvarchar(255) NULL
)
GO
CREATE TABLE [Limits_UserGroupRelation] (
    [ID] nvarchar(255) NULL,
    [UserID] uniqueidentifier NULL,
    [UserName] nvarchar(255) NULL,
    [LicenseNumber] nvarchar(255) NULL,
    [GroupID] uniqueidentifier NULL,
    [GroupName] nvarchar(255) NULL,
    [GreatorID] nvarchar(255) NULL,
    [GroupDescription] nvarchar(max) NULL,
    [GreatorName] nvarchar(255) NULL,
    [CreateTime] datetime NULL
)
GO
CREATE TABLE [personal_safety] (
    [personal_id] nvarchar(255) NULL,
    [Start_Time] datetime NULL,
    [End_Time] datetime NULL,
    [LicenseNumber] nvarchar(255) NULL,
    [The_MAC] nvarchar(255) NULL,
    [The_Computer_Name] nvarchar(255) NULL
)
GO
CREATE TABLE [Pre_send_People_about_flash] (
    [UnitName] nvarchar(255) NULL,
    [UnitID] nvarchar(255) NULL,
    [IsChecked] nvarchar(255) NULL,
    [tel] nvarchar(255) NULL,
    [GPS_E] nvarchar(255) NULL,
    [GPS_N] nvarchar(255) NULL,
    [SafetyOfficer] nvarchar(255) NULL
)
GO
CREATE TABLE [public_Electronic_official_seal] (
    [SerialNumber] nvarchar(255) NULL,
    [Electronic_official_seal_ID] nvarchar(255) NULL,
    [ID] nvarchar(255) NULL,
    [ItemID] nvarchar(255) NULL,
    [Electronic_official_seal_Image] varbinary(max) NULL,
    [LicenseNumber] nvarchar(255) NULL
)
GO
CREATE TABLE [public_ElectronicSignature] (
    [SerialNumber] nvarchar(255) NULL,
    [p1_name] nvarchar(255) NULL,
    [p4_name] nvarchar(255) NULL,
    [p5_name] nvarchar(255) NULL,
    [ItemID] nvarchar(255) NULL,
    [P1_ElectronicSignature_IDcode] nvarchar(255) NULL,
    [P4_ElectronicSignature_IDcode] nvarchar(255) NULL,
    [P5_ElectronicSignature_IDcode] nvarchar(255) NULL,
    [LicenseNumber] nvarchar(255) NULL,
    [P1_ElectronicSignature_image] varbinary(max) NULL,
    [P4_ElectronicSignature_image] varbinary(max) NULL,
    [P5_ElectronicSignature_image] varbinary(max) NULL,
    [P1_date] datetime NULL,
    [P4_date] datetime NULL,
    [P5_date] datetime NULL,
    [ID] nvarchar(255) NULL
)
GO
CREATE TABLE [Public_FileStore] (
    [ItemID] nvarchar(255) NULL,
    [JPGImage] varbinary(max) NULL,
    [ImagesID] nvarchar(255) NULL,
    [SerialNumber] nvarchar(255) NULL,
    [cadimage] varbinary(max) NULL,
    [DocumentFile] varbinary(max) NULL,
    [BusinessSubType1] nvarchar(255) NULL,
    [filename] nvarchar(255) NULL,
    [BusinessType] nvarchar(255) NULL,
    [FileType] nvarchar(255) NULL,
    [LicenseNumber] nvarchar(255) NULL,
    [SortID] nvarchar(255) NULL,
    [BusinessSubType] nvarchar(255) NULL,
    [CreateTime] datetime NULL,
    [CreatorName] nvarchar(255) NULL,
    [DetectionUnit_Code] nvarchar(255) NULL,
    [SiteYearID] nvarchar(255) NULL
)
GO
CREATE TABLE [Public_FlowRecord] (
    [ApprovalID] nvarchar(255) NULL,
    [isprocess] int NULL,
    [CurrentStatusTag] int NULL,
    [ReportNumber] nvarchar(255) NULL,
    [AlternateField1] nvarchar(255) NULL,
    [AlternateField3] nvarchar(255) NULL,
    [DetectionUnit_Code] nvarchar(255) NULL,
    [FlowID] nvarchar(255) NULL,
    [LicenseNumber] nvarchar(255) NULL,
    [CreateTime] datetime NULL,
    [SubmitTime] datetime NULL,
    [SortID] nvarchar(255) NULL,
    [AlternateField2] nvarchar(255) NULL,
    [ItemID] nvarchar(255) NULL,
    [UnitID] nvarchar(255) NULL,
    [BusinessType] nvarchar(255) NULL,
    [StopTime] datetime NULL,
    [StartTime] datetime NULL,
    [BusinessSubType] nvarchar(255) NULL,
    [submitter] nvarchar(255) NULL,
    [BusinessSubType1] nvarchar(255) NULL,
    [TimeOutTag] nvarchar(255) NULL,
    [ItemStages] nvarchar(255) NULL,
    [TimeConsumption] nvarchar(255) NULL,
    [FlowName] nvarchar(255) NULL,
    [RemainingTime] nvarchar(255) NULL,
    [CurrentStatus] nvarchar(255) NULL,
    [RemainingProgress] nvarchar(255) NULL,
    [NextStatus] nvarchar(255) NULL,
    [FlowSource] nvarchar(max) NULL,
    [OperationContent] nvarchar(max) NULL,
    [TimeLimit] nvarchar(255) NULL,
    [DelayLimit] nvarchar(255) NULL,
    [Operator] nvarchar(255) NULL,
    [FlowName_Blame] nvarchar(255) NULL,
    [handler] nvarchar(255) NULL,
    [DepartmentID] nvarchar(255) NULL,
    [Approvalopinion] nvarchar(max) NULL,
    [Notes] nvarchar(max) NULL,
    [DepartmentName] nvarchar(255) NULL,
    [Manager] nvarchar(255) NULL,
    [EmergencyDegree] nvarchar(255) NULL,
    [Computer] nvarchar(255) NULL,
    [HandlerType] nvarchar(255) NULL,
    [DetectionUnit] nvarchar(255) NULL,
    [ProcessDepartmentID] nvarchar(255) NULL,
    [UploadTag] nvarchar(255) NULL,
    [ProcessDepartment] nvarchar(255) NULL,
    [UploadTime] datetime NULL,
    [ComputerSerialNumber] nvarchar(255) NULL,
    [UploadState] nvarchar(255) NULL,
    [UploadUser] nvarchar(255) NULL,
    [upload_machine] nvarchar(255) NULL
)
GO
CREATE TABLE [Public_OperationLog] (
    [ItemID] nvarchar(255) NULL,
    [LogID] nvarchar(255) NULL,
    [LicenseNumber] nvarchar(255) NULL,
    [UnitID] nvarchar(255) NULL,
    [SortID] nvarchar(255) NULL,
    [ItemName] nvarchar(255) NULL,
    [TableName] nvarchar(255) NULL,
    [BusinessType] nvarchar(255) NULL,
    [BusinessSubType] nvarchar(255) NULL,
    [BusinessSubType1] nvarchar(255) NULL,
    [ReportNumber] nvarchar(255) NULL,
    [OperationType] nvarchar(255) NULL,
    [OperationContent] nvarchar(max) NULL,
    [Operator] nvarchar(255) NULL,
    [DepartmentName] nvarchar(255) NULL,
    [StartTime] datetime NULL,
    [StopTime] datetime NULL,
    [Computer] nvarchar(255) NULL,
    [DetectionUnit_Code] nvarchar(255) NULL,
    [DetectionUnit] nvarchar(255) NULL
)
GO
CREATE TABLE [Public_PrintReport] (
    [ID] nvarchar(255) NULL,
    [SerialNumber] nvarchar(255) NULL,
    [PrintDateTime] datetime NULL,
    [PrintName] nvarchar(255) NULL,
    [PrintType] nvarchar(255) NULL,
    [ReportType] nvarchar(255) NULL,
    [PrintACopies] nvarchar(255) NULL,
    [LicenseNumber] nvarchar(255) NULL
)
GO
CREATE TABLE [Public_Quality_inspection] (
    [ReportNumber] nvarchar(255) NULL,
    [LicenseNumber] nvarchar(255) NULL,
    [ID] nvarchar(255) NOT NULL PRIMARY KEY,
    [CreateTime] datetime NULL,
    [Handler] nvarchar(255) NULL,
    [FlowName] nvarchar(255) NULL,
    [the_error_content] nvarchar(max) NULL,
    [matter_of_principle] nvarchar(255) NULL,
    [Not_matter_of_principle] nvarchar(255) NULL
)
GO
CREATE TABLE [Public_Record_P] (
    [ReportNumber] nvarchar(255) NULL,
    [LicenseNumber] nvarchar(255) NULL,
    [ID] nvarchar(255) NOT NULL PRIMARY KEY,
    [CreateTime] datetime NULL,
    [Handler] nvarchar(255) NULL,
    [FlowName] nvarchar(255) NULL,
    [the_error_content] nvarchar(max) NULL,
    [matter_of_principle] nvarchar(255) NULL,
    [Not_matter_of_principle] nvarchar(255) NULL
)
GO
CREATE TABLE [Public_SerialNumber] (
    [BusinessType] nvarchar(255) NULL,
    [CurrentNumber] nvarchar(255) NULL,
    [LicenseNumber] nvarchar(255) NULL,
    [ID] int IDENTITY(1,1) NOT NULL PRIMARY KEY
)
GO
CREATE TABLE [Sever_State] (
    [Is_alive] datetime NULL,
    [Sync_state] nvarchar(255) NULL,
    [Center_state] nvarchar(255) NULL
)
GO
INSERT INTO [Sever_State] ([Is_alive], [Sync_state], [Center_state]) VALUES (NULL, '0', '0')
GO
CREATE TABLE [sin] (
    [ID] nvarchar(255) NULL
)
GO
CREATE TABLE [SJSH_Statistics_City] (
    [ID] nvarchar(255) NULL,
    [District_Number] nvarchar(255) NULL,
    [District] nvarchar(255) NULL,
    [NewItem] int NULL,
    [NewItemQualified] int NULL,
    [NewSubItem] int NULL,
    [NewSubItemQualified] int NULL,
    [MajorItem] int NULL,
    [MajorItemQualified] int NULL,
    [MajorSubItem] int NULL,
    [MajorSubItemQualified] int NULL,
    [Detectionunit_Number] nvarchar(255) NULL,
    [Detection_unit] nvarchar(255) NULL
)
GO
CREATE TABLE [SJSH_Statistics_County] (
    [ID] nvarchar(255) NULL,
    [District_Number] nvarchar(255) NULL,
    [District] nvarchar(255) NULL,
    [NewItem] int NULL,
    [NewItemQualified] int NULL,
    [NewSubItem] int NULL,
    [NewSubItemQualified] int NULL,
    [MajorItem] int NULL,
    [MajorItemQualified] int NULL,
    [MajorSubItem] int NULL,
    [MajorSubItemQualified] int NULL,
    [Detectionunit_Number] nvarchar(255) NULL,
    [Detection_unit] nvarchar(255) NULL
)
GO
CREATE TABLE [SJSH_Statistics_Province] (
    [ID] nvarchar(255) NULL,
    [District_Number] nvarchar(255) NULL,
    [District] nvarchar(255) NULL,
    [NewItem] int NULL,
    [NewItemQualified] int NULL,
    [NewSubItem] int NULL,
    [NewSubItemQualified] int NULL,
    [MajorItem] int NULL,
    [MajorItemQualified] int NULL,
    [MajorSubItem] int NULL,
    [MajorSubItemQualified] int NULL,
    [Detectionunit_Number] nvarchar(255) NULL,
    [Detection_unit] nvarchar(255) NULL
)
GO
CREATE TABLE [SJSH_tblAdditionalMaterial] (
    [ItemID] nvarchar(255) NULL,
    [LicenseNumber] nvarchar(255) NULL,
    [SequenceNumber] nvarchar(255) NULL,
    [AddID] nvarchar(255) NOT NULL PRIMARY KEY,
    [ItemNo] nvarchar(255) NULL,
    [ItemName] nvarchar(255) NULL,
    [GreatTime] datetime NULL,
    [Operator] nvarchar(255) NULL,
    [MaterialName] nvarchar(255) NULL,
    [AdditionalDate] datetime NULL,
    [DetectionUnit_Code] nvarchar(255) NULL,
    [ItemDescribe] nvarchar(max) NULL,
    [DetectionUnit] nvarchar(255) NULL,
    [upload_machine] nvarchar(255) NULL
)
GO
CREATE TABLE [SJSH_tblBasis] (
    [ItemID] nvarchar(255) NULL,
    [BasisID] nvarchar(255) NOT NULL PRIMARY KEY,
    [LicenseNumber] nvarchar(255) NULL,
    [ItemNo] nvarchar(255) NULL,
    [BasisName] nvarchar(255) NULL,
    [SequenceNo] nvarchar(255) NULL,
    [BasisType] nvarchar(255) NULL,
    [ExecutionDate] datetime NULL,
    [SequenceNumber] int NULL,
    [DetectionUnit_Code] nvarchar(255) NULL
)
GO
CREATE TABLE [SJSH_tblComments] (
    [ItemID] nvarchar(255) NULL,
    [LicenseNumber] nvarchar(255) NULL,
    [SequenceNumber] nvarchar(255) NULL,
    [SubItemID] nvarchar(255) NULL,
    [DetectionUnit] nvarchar(255) NULL,
    [Result] nvarchar(255) NULL,
    [CommentsID] nvarchar(255) NOT NULL PRIMARY KEY,
    [GreatTime] datetime NULL,
    [MComments] nvarchar(max) NULL,
    [CommentsDate] datetime NULL,
    [ModifyDate] datetime NULL,
    [CDrawingNumber] nvarchar(255) NULL,
    [SubItemContent] nvarchar(max) NULL,
    [Comments] nvarchar(max) NULL,
    [ItemName] nvarchar(255) NULL,
    [DetectionUnit_Code] nvarchar(255) NULL,
    [ItemDescribe] nvarchar(max) NULL,
    [ItemNo] nvarchar(255) NULL,
    [Operator] nvarchar(255) NULL,
    [upload_machine] nvarchar(255) NULL
)
GO
CREATE TABLE [SJSH_tblContent] (
    [SubItemID] nvarchar(255) NULL,
    [ContentID] nvarchar(255) NOT NULL PRIMARY KEY,
    [SubItemNO] nvarchar(255) NULL,
    [ItemID] nvarchar(255) NULL,
    [LicenseNumber] nvarchar(255) NULL,
    [ItemCategory1] nvarchar(255) NULL,
    [TempLateID] nvarchar(255) NULL,
    [ItemCategory2] nvarchar(255) NULL,
    [ApprovalItem] nvarchar(255) NULL,
    [TempLateTag] nvarchar(255) NULL,
    [Specifications] nvarchar(max) NULL,
    [DesignS] nvarchar(max) NULL,
    [Conclusion] nvarchar(max) NULL,
    [DetectionUnit_Code] nvarchar(255) NULL,
    [DetectionUnit] nvarchar(255) NULL,
    [GreatTime] datetime NULL
)
GO
CREATE TABLE [SJSH_tblItem] (
    [Detection_unit] nvarchar(255) NULL,
    [DetectionUnit_Code] nvarchar(255) NULL,
    [ItemID] nvarchar(255) NULL,
    [ItemStages] nvarchar(255) NULL,
    [SubmitTime] datetime NULL,
    [barcode] nvarchar(255) NULL,
    [BarCodeImage] varbinary(max) NULL,
    [CurrentStatusTag] int NULL,
    [ProjctNature] nvarchar(255) NULL,
    [CreatTime] datetime NULL,
    [DesingTime] datetime NULL,
    [LicenseNumber] nvarchar(255) NULL,
    [ItemNo] nvarchar(255) NULL,
    [ItemName] nvarchar(255) NULL,
    [Operator] nvarchar(255) NULL,
    [ItemDescribe] nvarchar(max) NULL,
    [FillInDate] datetime NULL,
    [UnitConstruction] nvarchar(255) NULL,
    [UnitDesign] nvarchar(255) NULL,
    [UnitApplication] nvarchar(255) NULL,
    [CurrentStatus] nvarchar(255) NULL,
    [TestPopedom] nvarchar(255) NULL,
    [ItemAddress] nvarchar(255) NULL,
    [ApprovalStateName] nvarchar(255) NULL,
    [UseFunction] nvarchar(255) NULL,
    [FlowName] nvarchar(255) NULL,
    [Structure] nvarchar(255) NULL,
    [TimeLimit] nvarchar(255) NULL,
    [BuildNum] nvarchar(255) NULL,
    [RemainingProgress] nvarchar(255) NULL,
    [GroundFloors] nvarchar(255) NULL,
    [UnderGroundFloors] nvarchar(255) NULL,
    [Rooms] nvarchar(255) NULL,
    [BuildHight] nvarchar(255) NULL,
    [AllArea] nvarchar(255) NULL,
    [AllBuildArea] nvarchar(255) NULL,
    [ItemStartDate] datetime NULL,
    [ItemEndDate] datetime NULL,
    [UnitAPName] nvarchar(255) NULL,
    [UnitAPPhone] nvarchar(255) NULL,
    [UnitAPMPhone] nvarchar(255) NULL,
    [UnitCAddress] nvarchar(255) NULL,
    [UnitCPName] nvarchar(255) NULL,
    [UnitCPPhone] nvarchar(255) NULL,
    [UnitCPMPhone] nvarchar(255) NULL,
    [UnitCEngineer] nvarchar(255) NULL,
    [UnitCEPhone] nvarchar(255) NULL,
    [UnitPerson] nvarchar(255) NULL,
    [UnitPPhone] nvarchar(255) NULL,
    [UnitDAddress] nvarchar(255) NULL,
    [UnitDLevel] nvarchar(255) NULL,
    [UnitDLevelNo] nvarchar(255) NULL,
    [UnitDPName] nvarchar(255) NULL,
    [UnitDPPhone] nvarchar(255) NULL,
    [UnitDPMPhone] nvarchar(255) NULL,
    [UnitDDName] nvarchar(255) NULL,
    [UnitDDNo] nvarchar(255) NULL,
    [UnitDDPhone] nvarchar(255) NULL,
    [ProjectProfile] nvarchar(255) NULL,
    [LowPower] nvarchar(255) NULL,
    [LightCurrent] nvarchar(255) NULL,
    [PipeLine] nvarchar(255) NULL,
    [EvaluationData] nvarchar(255) NULL,
    [WeatherConditions] nvarchar(255) NULL,
    [LightningConditions] nvarchar(255) NULL,
    [LightningRisk] nvarchar(255) NULL,
    [Environment] nvarchar(255) NULL,
    [Means] nvarchar(255) NULL,
    [Explain] nvarchar(max) NULL,
    [GeneralComments] nvarchar(max) NULL,
    [SupplementaryMaterial] nvarchar(255) NULL,
    [BlueprintNum] nvarchar(255) NULL,
    [Remarks] nvarchar(max) NULL,
    [AuditFee] nvarchar(255) NULL,
    [usetype] nvarchar(255) NULL,
    [Approvalstatus] nvarchar(255) NULL,
    [ReportStatus] nvarchar(255) NULL,
    [TheLastTime] nvarchar(255) NULL,
    [EvaluationResult] nvarchar(255) NULL,
    [UseCategory] nvarchar(255) NULL,
    [DataAddnew_Operator] nvarchar(255) NULL,
    [DataAddnew_StartTime] datetime NULL,
    [DataAddnew_StopTime] datetime NULL,
    [DataAddnew_Computer] nvarchar(255) NULL,
    [UseCategoryID] nvarchar(255) NULL
)
GO
CREATE TABLE [SJSH_tblSubItem] (
    [DetectionUnit_Code] nvarchar(255) NULL,
    [SubItemID] nvarchar(255) NULL,
    [SubItemName] nvarchar(255) NULL,
    [ItemID] nvarchar(255) NULL,
    [SubmitTime] datetime NULL,
    [LicenseNumber] nvarchar(255) NULL,
    [SubItemNO] nvarchar(255) NULL,
    [SubItemContent] nvarchar(max) NULL,
    [ProjctNature] nvarchar(255) NULL,
    [CurrentStatusTag] nvarchar(255) NULL,
    [SubItem_IncreaseNo] nvarchar(255) NULL,
    [SubCreateTime] datetime NULL,
    [SUBItemAddress] nvarchar(255) NULL,
    [Operator] nvarchar(255) NULL,
    [CurrentStatus] nvarchar(255) NULL,
    [UseType] nvarchar(255) NULL,
    [FillInDate] datetime NULL,
    [ApprovalStateName] nvarchar(255) NULL,
    [UsingProperties] nvarchar(255) NULL,
    [FlowName] nvarchar(255) NULL,
    [Structure] nvarchar(255) NULL,
    [TimeLimit] nvarchar(255) NULL,
    [LWH] nvarchar(255) NULL,
    [RemainingProgress] nvarchar(255) NULL,
    [FloorUp] nvarchar(255) NULL,
    [FloorDown] nvarchar(255) NULL,
    [UnitNumber] nvarchar(255) NULL,
    [BuildingNumber] nvarchar(255) NULL,
    [BuiltUpArea] nvarchar(255) NULL,
    [AreaCovered] nvarchar(255) NULL,
    [SubItemStartDate] datetime NULL,
    [SubItemEndDate] datetime NULL,
    [DrawingNum] nvarchar(255) NULL,
    [SubItemDescribe] nvarchar(max) NULL,
    [SubItemStatus] nvarchar(255) NULL,
    [Remarks] nvarchar(max) NULL,
    [Comments] nvarchar(max) NULL,
    [DesignModifySituation] nvarchar(max) NULL,
    [RepeatOpinion] nvarchar(max) NULL,
    [Approvalstatus] nvarchar(255) NULL,
    [WhetherIssue] nvarchar(255) NULL,
    [ReportStatus] nvarchar(255) NULL,
    [TheLastTime] datetime NULL,
    [EvaluationAudit] nvarchar(255) NULL,
    [EvaluationReview] nvarchar(255) NULL,
    [EvaluationApprovalDate] datetime NULL,
    [ReviewAudit] nvarchar(255) NULL,
    [ReviewReview] nvarchar(255) NULL,
    [ReviewApprovalDate] datetime NULL,
    [subitem_evaluationresult] nvarchar(255) NULL,
    [Sub_UseCategory] nvarchar(255) NULL,
    [DataAddnew_Operator] nvarchar(255) NULL,
    [HouseholdDistribution_No] nvarchar(255) NULL,
    [DataAddnew_StartTime] datetime NULL,
    [PublicDistribution_No] nvarchar(255) NULL,
    [DataAddnew_StopTime] datetime NULL,
    [DistributingSPD_No] nvarchar(255) NULL,
    [DataAddnew_Computer] nvarchar(255) NULL,
    [LEB_No] nvarchar(255) NULL,
    [Sub_UseCategoryID] nvarchar(255) NULL,
    [WEB_No] nvarchar(255) NULL,
    [SignalSPD_No] nvarchar(255) NULL,
    [TestPopedom] nvarchar(255) NULL
)
GO
CREATE TABLE [SJSH_YSJC_ProjectArchives] (
    [DetectionUnit_Code] nvarchar(255) NULL,
    [ItemID] nvarchar(255) NULL,
    [ItemName] nvarchar(255) NULL,
    [LicenseNumber] nvarchar(255) NULL,
    [CreatTime] datetime NULL,
    [ItemDescribe] nvarchar(max) NULL,
    [ItemNo] nvarchar(255) NULL,
    [ItemAddress] nvarchar(255) NULL,
    [UseFunction] nvarchar(255) NULL,
    [ProjctNature] nvarchar(255) NULL,
    [BuildNum] nvarchar(255) NULL,
    [GroundFloors] nvarchar(255) NULL,
    [UnderGroundFloors] nvarchar(255) NULL,
    [Rooms] nvarchar(255) NULL,
    [AllArea] nvarchar(255) NULL,
    [AllBuildArea] nvarchar(255) NULL,
    [ItemStartDate] datetime NULL,
    [ItemEndDate] datetime NULL,
    [UnitConstruction] nvarchar(255) NULL,
    [UnitCAddress] nvarchar(255) NULL,
    [UnitCPName] nvarchar(255) NULL,
    [UnitCPPhone] nvarchar(255) NULL,
    [UnitCPMPhone] nvarchar(255) NULL,
    [UnitCEngineer] nvarchar(255) NULL,
    [UnitCEPhone] nvarchar(255) NULL,
    [UnitPerson] nvarchar(255) NULL,
    [UnitPPhone] nvarchar(255) NULL,
    [UnitDesign] nvarchar(255) NULL,
    [UnitDAddress] nvarchar(255) NULL,
    [UnitDLevel] nvarchar(255) NULL,
    [UnitDLevelNo] nvarchar(255) NULL,
    [UnitDPName] nvarchar(255) NULL,
    [UnitDPPhone] nvarchar(255) NULL,
    [UnitDPMPhone] nvarchar(255) NULL,
    [Item_Province] nvarchar(255) NULL,
    [Item_City] nvarchar(255) NULL,
    [Item_District] nvarchar(255) NULL,
    [GPS_E] nvarchar(255) NULL,
    [GPS_N] nvarchar(255) NULL,
    [GPS_H] nvarchar(255) NULL,
    [UnitDDName] nvarchar(255) NULL,
    [UnitDDNo] nvarchar(255) NULL,
    [UnitDDPhone] nvarchar(255) NULL,
    [ProjectProfile] nvarchar(255) NULL,
    [Environment] nvarchar(255) NULL,
    [Explain] nvarchar(max) NULL,
    [Remarks] nvarchar(max) NULL,
    [usetype] nvarchar(255) NULL,
    [Detection_unit] nvarchar(255) NULL,
    [UseCategory] nvarchar(255) NULL,
    [SubmitTime] datetime NULL,
    [TestPopedom] nvarchar(255) NULL,
    [CurrentStatusTag] nvarchar(255) NULL,
    [UseCategoryID] nvarchar(255) NULL,
    [CurrentStatus] nvarchar(255) NULL,
    [ApprovalStateName] nvarchar(255) NULL,
    [Operator] nvarchar(255) NULL,
    [FlowName] nvarchar(255) NULL,
    [TimeLimit] nvarchar(255) NULL,
    [RemainingProgress] nvarchar(255) NULL,
    [DataAddnew_Operator] nvarchar(255) NULL,
    [DataAddnew_StartTime] datetime NULL,
    [DataAddnew_StopTime] datetime NULL,
    [DataAddnew_Computer] nvarchar(255) NULL
)
GO
CREATE TABLE [SJSH_YSJC_ProjectArchives_TrackRecord] (
    [DetectionUnit_Code] nvarchar(255) NULL,
    [TrackRecordID] nvarchar(255) NULL,
    [ItemID] nvarchar(255) NULL,
    [CreatTime] datetime NULL,
    [LicenseNumber] nvarchar(255) NULL,
    [Creator] nvarchar(255) NULL,
    [ItemName] nvarchar(255) NULL,
    [ItemDescribe] nvarchar(max) NULL,
    [ItemNo] nvarchar(255) NULL,
    [DetectionUnit] nvarchar(255) NULL,
    [TrackTime] nvarchar(255) NULL,
    [TrackCategory] nvarchar(255) NULL,
    [TrackDescribe] nvarchar(max) NULL,
    [TrackPeople] nvarchar(255) NULL,
    [TrackObject] nvarchar(255) NULL,
    [TrackObject_Name] nvarchar(255) NULL,
    [TrackObject_Post] nvarchar(255) NULL,
    [TrackObject_Phone] nvarchar(255) NULL,
    [TrackObject_Tel] nvarchar(255) NULL,
    [TrackWay] nvarchar(255) NULL,
    [TrackObject_Reply] nvarchar(255) NULL,
    [Note] nvarchar(max) NULL,
    [UploadTag] nvarchar(255) NULL,
    [UploadTime] datetime NULL,
    [ComputerSerialNumber] nvarchar(255) NULL,
    [UploadState] nvarchar(255) NULL,
    [UploadUser] nvarchar(255) NULL,
    [upload_machine] nvarchar(255) NULL
)
GO
CREATE TABLE [SMS_BusinessType] (
    [Business_Type] nvarchar(255) NULL,
    [LicenseNumber] nvarchar(255) NULL,
    [Cycle] nvarchar(255) NULL,
    [time_to_time] datetime NULL,
    [state_bit] int NULL
)
GO
CREATE TABLE [SMS_log] (
    [date] datetime NULL,
    [name] nvarchar(255) NULL,
    [LicenseNumber] nvarchar(255) NULL,
    [Msg] nvarchar(max) NULL
)
GO
CREATE TABLE [SMS_Sent] (
    [name] nvarchar(255) NULL,
    [Cycle] nvarchar(255) NULL,
    [time_to_time] datetime NULL,
    [state] datetime NULL,
    [error] int NULL,
    [Phone] nvarchar(255) NULL,
    [StopTime] datetime NULL,
    [LicenseNumber] nvarchar(255) NULL,
    [ID] int IDENTITY(1,1) NOT NULL PRIMARY KEY,
    [type] nvarchar(255) NULL,
    [Msg] nvarchar(max) NULL,
    [InTime] datetime NULL
)
GO
CREATE TABLE [SMS_Sent_queue] (
    [Business_Type_Name] nvarchar(255) NULL,
    [Phone] nvarchar(255) NULL,
    [Msg] nvarchar(max) NULL
)
GO
CREATE TABLE [SMS_Vip] (
    [LicenseNumber] nvarchar(255) NULL,
    [name] nvarchar(255) NULL,
    [state] nvarchar(255) NULL,
    [Phone] nvarchar(255) NULL
)
GO
CREATE TABLE [SoftWare_ProblemFeedback] (
    [LicenseNumber] nvarchar(255) NULL,
    [ID] nvarchar(255) NULL,
    [Feedback_Title] nvarchar(255) NULL,
    [DetectionUnit_Code] nvarchar(255) NULL,
    [Result_Title] nvarchar(255) NULL,
    [Number] nvarchar(255) NULL,
    [CreateTime] datetime NULL,
    [Feedback_TitleType] nvarchar(255) NULL,
    [DetectionUnit_Name] nvarchar(255) NULL,
    [Feedback_Content] varbinary(max) NULL,
    [Result_Content] varbinary(max) NULL,
    [Feedback_People] nvarchar(255) NULL,
    [state] nvarchar(255) NULL,
    [Result_Time] datetime NULL,
    [Feedback_Time] datetime NULL,
    [Dispose_People] nvarchar(255) NULL,
    [Feedback_State] nvarchar(255) NULL,
    [DetectionUnit] nvarchar(255) NULL
)
GO
CREATE TABLE [SoftWareupdate_Record] (
    [UniteName] nvarchar(255) NULL,
    [UniteCode] nvarchar(255) NULL,
    [ComputerName] nvarchar(255) NULL,
    [ComputeCode] nvarchar(255) NULL,
    [ver] nvarchar(255) NULL,
    [UpdateTime] nvarchar(255) NULL
)
GO
CREATE TABLE [SoftWareupdate_Record_N] (
    [UniteName] nvarchar(255) NULL,
    [UniteCode] nvarchar(255) NULL,
    [ComputerName] nvarchar(255) NULL,
    [ComputeCode] nvarchar(255) NULL,
    [ver] nvarchar(255) NULL,
    [UpdateTime] nvarchar(255) NULL
)
GO
CREATE TABLE [SoftWareupdate_Ver] (
    [ver] nvarchar(255) NULL,
    [filename] nvarchar(255) NULL,
    [UpdateContent] nvarchar(max) NULL,
    [filepath] nvarchar(255) NULL,
    [ftppass] nvarchar(255) NULL,
    [name] nvarchar(255) NULL,
    [ftpuser] nvarchar(255) NULL
)
GO
CREATE TABLE [SoftWareupdate_Ver_N] (
    [ver] nvarchar(255) NULL,
    [filename] nvarchar(255) NULL,
    [UpdateContent] nvarchar(max) NULL,
    [filepath] nvarchar(255) NULL,
    [ftppass] nvarchar(255) NULL,
    [name] nvarchar(255) NULL,
    [ftpuser] nvarchar(255) NULL
)
GO
CREATE TABLE [system_log] (
    [type_name] nvarchar(255) NULL,
    [the_time] nvarchar(255) NULL,
    [discribe] nvarchar(255) NULL
)
GO
CREATE TABLE [TempLate_FLDQJC_CQZ] (
    [LicenseNumber] nvarchar(255) NULL,
    [SequenceNumber] nvarchar(255) NULL,
    [ItemCategory2] nvarchar(255) NULL,
    [TestItem] nvarchar(255) NULL,
    [TestStandard] nvarchar(255) NULL,
    [TestItemUnit] nvarchar(255) NULL,
    [ID] nvarchar(255) NULL
)
GO
CREATE TABLE [TempLate_FLDQJC_CXS] (
    [LicenseNumber] nvarchar(255) NULL,
    [SequenceNumber] nvarchar(255) NULL,
    [ItemCategory2] nvarchar(255) NULL,
    [TestItem] nvarchar(255) NULL,
    [TestStandard] nvarchar(255) NULL,
    [TestItemUnit] nvarchar(255) NULL,
    [ID] nvarchar(255) NULL
)
GO
CREATE TABLE [TempLate_FLDQJC_FLFDZ] (
    [LicenseNumber] nvarchar(255) NULL,
    [SequenceNumber] nvarchar(255) NULL,
    [ItemCategory2] nvarchar(255) NULL,
    [TestItem] nvarchar(255) NULL,
    [TestStandard] nvarchar(255) NULL,
    [TestItemUnit] nvarchar(255) NULL,
    [ID] nvarchar(255) NULL
)
GO
CREATE TABLE [TempLate_FLDQJC_GK] (
    [LicenseNumber] nvarchar(255) NULL,
    [SequenceNumber] nvarchar(255) NULL,
    [ItemCategory2] nvarchar(255) NULL,
    [TestItem] nvarchar(255) NULL,
    [TestStandard] nvarchar(255) NULL,
    [TestItemUnit] nvarchar(255) NULL,
    [ID] nvarchar(255) NULL
)
GO
CREATE TABLE [TempLate_FLDQJC_JQZ] (
    [LicenseNumber] nvarchar(255) NULL,
    [SequenceNumber] nvarchar(255) NULL,
    [ItemCategory2] nvarchar(255) NULL,
    [TestItem] nvarchar(255) NULL,
    [TestStandard] nvarchar(255) NULL,
    [TestItemUnit] nvarchar(255) NULL,
    [ID] nvarchar(255) NULL
)
GO
CREATE TABLE [TempLate_FLDQJC_JSJ] (
    [LicenseNumber] nvarchar(255) NULL,
    [SequenceNumber] nvarchar(255) NULL,
    [ItemCategory2] nvarchar(255) NULL,
    [TestItem] nvarchar(255) NULL,
    [TestStandard] nvarchar(255) NULL,
    [TestItemUnit] nvarchar(255) NULL,
    [ID] nvarchar(255) NULL
)
GO
CREATE TABLE [TempLate_FLDQJC_JYZ] (
    [LicenseNumber] nvarchar(255) NULL,
    [SequenceNumber] nvarchar(255) NULL,
    [ItemCategory2] nvarchar(255) NULL,
    [TestItem] nvarchar(255) NULL,
    [TestStandard] nvarchar(255) NULL,
    [TestItemUnit] nvarchar(255) NULL,
    [ID] nvarchar(255) NULL
)
GO
CREATE TABLE [TempLate_FLDQJC_JZW] (
    [LicenseNumber] nvarchar(255) NULL,
    [SequenceNumber] nvarchar(255) NULL,
    [ItemCategory2] nvarchar(255) NULL,
    [TestItem] nvarchar(255) NULL,
    [TestStandard] nvarchar(255) NULL,
    [TestItemUnit] nvarchar(255) NULL,
    [ID] nvarchar(255) NULL
)
GO
CREATE TABLE [TempLate_FLDQJC_QT] (
    [LicenseNumber] nvarchar(255) NULL,
    [SequenceNumber] nvarchar(255) NULL
)
GO
CREATE TABLE [TempLate_FLDQJC_TXJZ] (
    [LicenseNumber] nvarchar(255) NULL,
    [SequenceNumber] nvarchar(255) NULL,
    [ItemCategory2] nvarchar(255) NULL,
    [TestItem] nvarchar(255) NULL,
    [TestStandard] nvarchar(255) NULL,
    [TestItemUnit] nvarchar(255) NULL,
    [ID] nvarchar(255) NULL
)
GO
CREATE TABLE [TempLate_FLDQJC_YGC] (
    [LicenseNumber] nvarchar(255) NULL,
    [SequenceNumber] nvarchar(255) NULL,
    [ItemCategory2] nvarchar(255) NULL,
    [TestItem] nvarchar(255) NULL,
    [TestStandard] nvarchar(255) NULL,
    [TestItemUnit] nvarchar(255) NULL,
    [ID] nvarchar(255) NULL
)
GO
CREATE TABLE [TempLate_FLDQJC_YK_GQ] (
    [LicenseNumber] nvarchar(255) NULL,
    [SequenceNumber] nvarchar(255) NULL,
    [ItemCategory2] nvarchar(255) NULL,
    [TestItem] nvarchar(255) NULL,
    [TestStandard] nvarchar(255) NULL,
    [TestItemUnit] nvarchar(255) NULL,
    [ID] nvarchar(255) NULL
)
GO
CREATE TABLE [TempLate_FLDQJC_YK_ZXQ] (
    [LicenseNumber] nvarchar(255) NULL,
    [SequenceNumber] nvarchar(255) NULL,
    [ItemCategory2] nvarchar(255) NULL,
    [TestItem] nvarchar(255) NULL,
    [TestStandard] nvarchar(255) NULL,
    [TestItemUnit] nvarchar(255) NULL,
    [ID] nvarchar(255) NULL
)
GO
CREATE TABLE [TempLate_FLDQJC_YQHJZ] (
    [LicenseNumber] nvarchar(255) NULL,
    [SequenceNumber] nvarchar(255) NULL
)
GO
CREATE TABLE [TempLate_FLYSJC_ZXZH] (
    [ProfessionTypeName] nvarchar(255) NULL,
    [LicenseNumber] nvarchar(255) NULL
)
GO
CREATE TABLE [TempLate_SJPJ_XJ] (
    [LicenseNumber] nvarchar(255) NULL,
    [AuditProject] nvarchar(255) NULL,
    [Conclusion] nvarchar(max) NULL,
    [DesignRequirements] nvarchar(max) NULL,
    [ItemCategory1] nvarchar(255) NULL,
    [ItemCategory2] nvarchar(255) NULL,
    [SequenceNumber] nvarchar(255) NULL,
    [SpecificationRequirements] nvarchar(max) NULL,
    [TempLateTag] nvarchar(255) NULL
)
GO
CREATE TABLE [The_Collective_Update_Set] (
    [Province] nvarchar(255) NULL,
    [Update_File_DB_Name] nvarchar(255) NULL,
    [Main_File_Path] nvarchar(255) NULL,
    [FTP_IP1] nvarchar(255) NULL,
    [FTP_IP2] nvarchar(255) NULL,
    [FTP_IP3] nvarchar(255) NULL,
    [FTP_User] nvarchar(255) NULL,
    [FTP_Pass] nvarchar(255) NULL
)
GO
CREATE TABLE [The_News] (
    [msg_type] nvarchar(255) NULL,
    [CreateTime] datetime NULL,
    [title] nvarchar(255) NULL,
    [Msg] nvarchar(max) NULL
)
GO
CREATE TABLE [The_Page_Layout_set] (
    [ReportTypeName] nvarchar(255) NULL,
    [controls_name] nvarchar(255) NULL,
    [LicenseNumber] nvarchar(255) NULL,
    [isvisible] nvarchar(255) NULL,
    [SubControls_Name] nvarchar(255) NULL,
    [SubIsvisible] nvarchar(255) NULL
)
GO
CREATE TABLE [The_Style_Of_RegisterType] (
    [RegisterType] nvarchar(255) NULL,
    [controls_name] nvarchar(255) NULL,
    [IsEnable] nvarchar(255) NULL,
    [Menu_Level] nvarchar(255) NULL,
    [isvisible] nvarchar(255) NULL,
    [ReportTypeID] nvarchar(255) NULL,
    [Discribe_About] nvarchar(255) NULL,
    [The_Info] nvarchar(max) NULL,
    [ReportTypeName] nvarchar(255) NULL
)
GO
CREATE TABLE [UserUnit_LoginRecord] (
    [Detection_unit] nvarchar(255) NULL,
    [LicenseNumber] nvarchar(255) NULL,
    [ZG_Unit] nvarchar(255) NULL,
    [Login_Time] datetime NULL,
    [SJ_Unit] nvarchar(255) NULL,
    [Address] nvarchar(255) NULL,
    [Tel] nvarchar(255) NULL,
    [Login_name] nvarchar(255) NULL,
    [Email] nvarchar(255) NULL,
    [machine_code] nvarchar(255) NULL
)
GO
CREATE TABLE [Vehicleinformation] (
    [DetectionUnit_Code] nvarchar(255) NULL,
    [Licenseplatenumber] nvarchar(255) NULL,
    [ID] int IDENTITY(1,1) NOT NULL PRIMARY KEY,
    [LicenseNumber] nvarchar(255) NULL,
    [Vehicletype] nvarchar(255) NULL,
    [Dateofregistration] nvarchar(255) NULL,
    [Issuingdate] datetime NULL,
    [Address] nvarchar(255) NULL,
    [Brandmodel] nvarchar(255) NULL,
    [Enginetype] nvarchar(255) NULL,
    [Vehiclidentificationnumber] nvarchar(255) NULL,
    [Totalquality] nvarchar(255) NULL,
    [Kerbmass] nvarchar(255) NULL,
    [Nuclearpassenger] nvarchar(255) NULL,
    [Attn] nvarchar(255) NULL,
    [Purchasingamount] nvarchar(255) NULL,
    [DateOfPurchaseCar] nvarchar(255) NULL,
    [CarParameter] nvarchar(255) NULL,
    [SubordinateUnits] nvarchar(255) NULL,
    [OutlineDimensions] nvarchar(255) NULL,
    [DetectionUnit] nvarchar(255) NULL,
    [Organization_code] nvarchar(255) NULL
)
GO
CREATE TABLE [wwww] (
    [UnitName] nvarchar(255) NULL,
    [BranchName] nvarchar(255) NULL,
    [SiteName] nvarchar(255) NULL,
    [Address] nvarchar(255) NULL,
    [ContactPerson] nvarchar(255) NULL,
    [ContactPersonPost] nvarchar(255) NULL,
    [ContactPerson_TEL] nvarchar(255) NULL,
    [ContactPerson_TEL1] nvarchar(255) NULL,
    [DetectionUnit_Code] nvarchar(255) NULL,
    [SiteID] nvarchar(255) NULL
)
GO
CREATE VIEW [view_FLDQJC_BasicInformation] AS
SELECT b.[SerialNumber] AS [SerialNumber],
       b.[LicenseNumber] AS [LicenseNumber]
FROM FLDQJC_BasicInformation b
GO
CREATE VIEW [View_FLDQJC_IndustryGroup] AS
SELECT b.[SiteID] AS [SiteID],
       b.[DangerNotice] AS [DangerNotice],
       b.[FJ_number] AS [FJ_number],
       b.[DetectionUnit_Code] AS [DetectionUnit_Code],
       b.[TestMark] AS [TestMark],
       b.[testdate] AS [testdate],
       b.[TestResult] AS [TestResult],
       b.[siteisclosing] AS [siteisclosing],
       b.[DetectionCycle] AS [DetectionCycle],
       s.[IndustryType] AS [IndustryType]
FROM FLDQJC_BasicInformation b LEFT JOIN FLDQJC_UnitsFile_Site s ON s.SiteID = b.SiteID
GO
CREATE VIEW [View_FLDQJC_PublicFlowRecord] AS
SELECT p.[DetectionUnit_Code] AS [DetectionUnit_Code],
       p.[RemainingProgress] AS [RemainingProgress],
       p.[ReportNumber] AS [ReportNumber],
       p.[SubmitTime] AS [SubmitTime],
       p.[CurrentStatusTag] AS [CurrentStatusTag],
       p.[TimeLimit] AS [TimeLimit],
       p.[LicenseNumber] AS [LicenseNumber],
       p.[FlowName] AS [FlowName],
       p.[CurrentStatus] AS [CurrentStatus],
       p.[Operator] AS [Operator],
       p.[RemainingTime] AS [RemainingTime],
       p.[Approvalopinion] AS [ApprovalOpinion],
       COALESCE(b.[UnitName], y.[UnitName]) AS [UnitName],
       COALESCE(b.[BranchName], y.[BranchName]) AS [BranchName],
       COALESCE(b.[SiteName], y.[SiteName]) AS [SiteName],
       COALESCE(b.[Industry_Type], y.[Industry_Type]) AS [Industry_Type],
       COALESCE(b.[ReportTypeName], y.[ReportTypeName]) AS [ReportTypeName],
       COALESCE(b.[testdate], y.[testdate]) AS [TestDate],
       COALESCE(b.[TestHead], y.[TestHead]) AS [TestHead],
       COALESCE(b.[TestPopedom], y.[TestPopedom]) AS [TestPopedom],
       COALESCE(b.[TestResult], y.[TestResult]) AS [TestResult],
       y.[ItemName] AS [ItemName],
       y.[ItemDescribe] AS [ItemDescribe]
FROM Public_FlowRecord p LEFT JOIN FLDQJC_BasicInformation b ON b.SerialNumber = p.ReportNumber AND b.LicenseNumber = p.LicenseNumber LEFT JOIN FLYSJC_BasicInformation y ON y.SerialNumber = p.ReportNumber AND y.LicenseNumber = p.LicenseNumber
GO
CREATE VIEW [View_FLDQJC_SiteYear] AS
SELECT s.[DetectionUnit_Code] AS [DetectionUnit_Code],
       s.[UnitName] AS [UnitName],
       s.[LicenseNumber] AS [LicenseNumber],
       b.[BrName] AS [BrName],
       s.[SiteName] AS [SiteName],
       s.[District] AS [District],
       s.[SiteGPS_E] AS [SiteGPS_E],
       s.[SiteGPS_N] AS [SiteGPS_N],
       s.[IndustryType] AS [IndustryType],
       b.[BrAddress] AS [BrAddress],
       s.[GPSTag] AS [GPSTag],
       s.[ValidDate] AS [ValidDate],
       s.[TestMark] AS [TestMark],
       b.[BrContactPerson] AS [BrContactPerson],
       b.[BrContactPerson_TEL] AS [BrContactPerson_TEL],
       b.[BrContactPerson_TEL1] AS [BrContactPerson_TEL1]
FROM FLDQJC_UnitsFile_Site s LEFT JOIN FLDQJC_UnitsFile_Branch b ON b.BranchID = s.BranchID LEFT JOIN FLDQJC_UnitsFile u ON u.UnitID = s.UnitID
GO
CREATE VIEW [View_FLDQJC_TestHiddenDanger] AS
SELECT h.[SerialNumber] AS [SerialNumber],
       h.[LicenseNumber] AS [LicenseNumber],
       h.[RecheckDate] AS [RecheckDate],
       h.[YHSequenceNumber] AS [YHSequenceNumber]
FROM FLDQJC_TestHiddenDanger h
GO
CREATE VIEW [View_FLSJPJ_Item] AS
SELECT i.[DetectionUnit_Code] AS [DetectionUnit_Code],
       i.[ProjctNature] AS [ProjctNature],
       i.[FillInDate] AS [FillInDate],
       i.[LicenseNumber] AS [LicenseNumber]
FROM SJSH_tblItem i
GO
CREATE VIEW [View_FLYSJC_BasicInformation] AS
SELECT b.[SerialNumber] AS [SerialNumber],
       b.[TestMark] AS [TestMark],
       b.[ItemName] AS [ItemName],
       b.[DetectionUnit_Code] AS [DetectionUnit_Code],
       b.[LicenseNumber] AS [LicenseNumber],
       b.[ItemDescribe] AS [ItemDescribe],
       b.[testdate] AS [testdate],
       b.[ConstructionUnit] AS [ConstructionUnit],
       b.[ReportTypeName] AS [ReportTypeName],
       b.[ConstructUnit] AS [ConstructUnit],
       b.[District] AS [District],
       b.[SiteGPS_E] AS [SiteGPS_E],
       b.[SiteGPS_N] AS [SiteGPS_N],
       b.[SiteAddress] AS [SiteAddress],
       b.[TestResult] AS [TestResult],
       b.[GPSTag] AS [GPSTag],
       b.[FJ_number] AS [FJ_number],
       b.[LastRecheckDate] AS [LastRecheckDate],
       b.[ConstructionUnitPerson] AS [ConstructionUnitPerson],
       b.[ConstructionUnitPerson_TEL] AS [ConstructionUnitPerson_TEL],
       b.[ConstructionUnitPerson_TEL1] AS [ConstructionUnitPerson_TEL1],
       b.[City] AS [City],
       b.[DetectionUnit] AS [DetectionUnit]
FROM FLYSJC_BasicInformation b
GO
CREATE VIEW [View_FLYSJC_IndustryGroup] AS
SELECT b.[ItemName] AS [ItemName],
       b.[ItemDescribe] AS [ItemDescribe],
       b.[DangerNotice] AS [DangerNotice],
       b.[FJ_number] AS [FJ_number],
       b.[DetectionUnit_Code] AS [DetectionUnit_Code],
       b.[SerialNumber] AS [SerialNumber],
       b.[ReportTypeName] AS [ReportTypeName],
       b.[testdate] AS [testdate],
       b.[TestResult] AS [TestResult]
FROM FLYSJC_BasicInformation b
GO
CREATE VIEW [View_flysjc_testhiddendanger] AS
SELECT h.[SerialNumber] AS [SerialNumber],
       h.[LicenseNumber] AS [LicenseNumber],
       h.[RecheckDate] AS [RecheckDate],
       h.[YHSequenceNumber] AS [YHSequenceNumber]
FROM FLYSJC_TestHiddenDanger h
GO
CREATE VIEW [View_Limits] AS
SELECT g.[ActionName] AS [ActionName],
       u.[UserID] AS [UserID],
       r.[GroupID] AS [GroupID],
       u.[name] AS [UserName],
       u.[LicenseNumber] AS [LicenseNumber],
       g.[ActionTag] AS [ActionTag]
FROM Limits_User u INNER JOIN Limits_UserGroupRelation r ON r.UserID = u.UserID INNER JOIN Limits_ActionGroupRelation g ON g.GroupID = r.GroupID
GO
CREATE VIEW [View_SJSH_StatisticsGroup] AS
SELECT i.[ItemName] AS [ItemName],
       i.[ItemDescribe] AS [ItemDescribe],
       s.[SubItemName] AS [SubItemName],
       i.[DetectionUnit_Code] AS [DetectionUnit_Code],
       i.[FillInDate] AS [FillInDate],
       s.[subitem_evaluationresult] AS [subitem_evaluationresult],
       i.[ProjctNature] AS [ProjctNature],
       i.[Detection_unit] AS [Detection_unit],
       i.[UnitConstruction] AS [UnitConstruction],
       i.[UnitCAddress] AS [UnitCAddress],
       i.[ItemStages] AS [ItemStages],
       i.[CreatTime] AS [CreatTime],
       i.[usetype] AS [usetype]
FROM SJSH_tblItem i LEFT JOIN SJSH_tblSubItem s ON s.ItemID = i.ItemID
GO
CREATE VIEW [View_SJSH_tblCommment] AS
SELECT c.[ItemID] AS [ItemID],
       c.[DetectionUnit] AS [DetectionUnit],
       c.[LicenseNumber] AS [LicenseNumber],
       c.[Result] AS [Result],
       i.[DetectionUnit_Code] AS [DetectionUnit_Code],
       i.[ItemNo] AS [ItemNo],
       i.[ItemName] AS [ItemName],
       i.[ItemDescribe] AS [ItemDescribe],
       i.[ItemAddress] AS [ItemAddress],
       i.[UnitApplication] AS [UnitApplication],
       i.[FillInDate] AS [FillInDate],
       i.[UnitDesign] AS [UnitDesign],
       i.[GeneralComments] AS [GeneralComments],
       i.[EvaluationResult] AS [EvaluationResult],
       c.[CommentsID] AS [CommentsID],
       c.[SubItemID] AS [SubItemID],
       c.[GreatTime] AS [GreatTime],
       c.[SequenceNumber] AS [SequenceNumber],
       c.[SubItemContent] AS [SubItemContent],
       c.[Comments] AS [Comments],
       c.[MComments] AS [MComments],
       c.[CommentsDate] AS [CommentsDate],
       c.[ModifyDate] AS [ModifyDate],
       c.[CDrawingNumber] AS [CDrawingNumber]
FROM SJSH_tblComments c LEFT JOIN SJSH_tblItem i ON i.ItemID = c.ItemID
GO
CREATE VIEW [View_SJSH_tblItem] AS
SELECT i.[ItemID] AS [ItemID],
       i.[LicenseNumber] AS [LicenseNumber]
FROM SJSH_tblItem i
GO
CREATE VIEW [View_SubItemContent] AS
SELECT s.[ItemID] AS [ItemID],
       c.[Conclusion] AS [Conclusion],
       s.[LicenseNumber] AS [LicenseNumber],
       s.[SubItemContent] AS [SubItemContent]
FROM SJSH_tblSubItem s LEFT JOIN SJSH_tblContent c ON c.SubItemID = s.SubItemID
GO
CREATE VIEW [View_UnitsFile] AS
SELECT u.[DetectionUnit_Code] AS [DetectionUnit_Code]
FROM FLDQJC_UnitsFile u
GO
CREATE VIEW [View_档案场所信息] AS
SELECT s.[DetectionUnit_Code] AS [DetectionUnit_Code],
       s.[DetectionCycle] AS [DetectionCycle],
       s.[siteisclosing] AS [siteisclosing],
       s.[SiteID] AS [SiteID],
       s.[UnitID] AS [UnitID],
       s.[BranchID] AS [BranchID],
       s.[DetectionUnit] AS [DetectionUnit],
       s.[SiteClosingTime] AS [SiteClosingTime],
       s.[CreateTime] AS [CreateTime],
       b.[BrISClosing] AS [BrISClosing],
       s.[ReceivableCost] AS [ReceivableCost],
       s.[state] AS [state],
       u.[ISClosing] AS [ISClosing],
       s.[LicenseNumber] AS [LicenseNumber],
       s.[IndustryType] AS [IndustryType],
       s.[City] AS [City],
       s.[DepartmentID] AS [DepartmentID],
       s.[DepartmentName] AS [DepartmentName],
       s.[District] AS [District],
       b.[BrAddress] AS [BrAddress],
       s.[UnitName] AS [UnitName],
       s.[IndustryID] AS [IndustryID],
       u.[Industry_Type] AS [Industry_Type],
       u.[Address] AS [Address],
       u.[GPS_N] AS [GPS_N],
       u.[GPS_E] AS [GPS_E],
       u.[ContactPerson] AS [ContactPerson],
       u.[ContactPerson_TEL] AS [ContactPerson_TEL],
       u.[ContactPerson_TEL1] AS [ContactPerson_TEL1],
       b.[BrName] AS [BrName],
       s.[BranchTypeID] AS [BranchTypeID],
       b.[Branch_Type] AS [Branch_Type],
       b.[BrGPS_N] AS [BrGPS_N],
       b.[BrGPS_E] AS [BrGPS_E],
       b.[BrContactPerson] AS [BrContactPerson],
       b.[BrContactPerson_TEL] AS [BrContactPerson_TEL],
       b.[BrContactPerson_TEL1] AS [BrContactPerson_TEL1],
       s.[SiteName] AS [SiteName],
       s.[ProtectionGrade] AS [ProtectionGrade],
       (SELECT SUM(ch.[ReceiptsCost]) FROM FLDQJC_UnitsFile_Charge ch WHERE ch.UnitID = s.UnitID) AS [ReceiptsCost]
FROM FLDQJC_UnitsFile_Site s LEFT JOIN FLDQJC_UnitsFile_Branch b ON b.BranchID = s.BranchID LEFT JOIN FLDQJC_UnitsFile u ON u.UnitID = s.UnitID
GO
