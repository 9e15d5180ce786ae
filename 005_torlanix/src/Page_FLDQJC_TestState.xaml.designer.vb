Partial Public Class Page_FLDQJC_TestState
    Inherits System.Windows.Controls.Page
    Implements System.Windows.Markup.IComponentConnector
    
    Private _contentLoaded As Boolean
    
    Friend WithEvents grid31 As System.Windows.Controls.Grid
    
    Friend WithEvents Border1 As System.Windows.Controls.Border
    
    Friend WithEvents Label_ReportTitle As System.Windows.Controls.Label
    
    Friend WithEvents Grid_C As System.Windows.Controls.Grid
    
    Friend WithEvents Expander_Find As System.Windows.Controls.Expander
    
    Friend WithEvents Border3 As System.Windows.Controls.Border
    
    Friend WithEvents WrapPanel1 As System.Windows.Controls.WrapPanel
    
    Friend WithEvents WrapPanel2 As System.Windows.Controls.WrapPanel
    
    Friend WithEvents TextBlock12 As System.Windows.Controls.TextBlock
    
    Friend WithEvents TextBox_Category As System.Windows.Controls.TextBox
    
    Friend WithEvents ComboBox_Category As System.Windows.Controls.ComboBox
    
    Friend WithEvents TextBlock3 As System.Windows.Controls.TextBlock
    
    Friend WithEvents TextBox_Key As System.Windows.Controls.TextBox
    
    Friend WithEvents ComboBox_City As System.Windows.Controls.ComboBox
    
    Friend WithEvents TextBlock10 As System.Windows.Controls.TextBlock
    
    Friend WithEvents TextBox_EndDate2 As System.Windows.Controls.TextBox
    
    Friend WithEvents DatePicker_EndDate2 As System.Windows.Controls.DatePicker
    
    Friend WithEvents TextBlock2 As System.Windows.Controls.TextBlock
    
    Friend WithEvents TextBox_EndDate As System.Windows.Controls.TextBox
    
    Friend WithEvents DatePicker_EndDate As System.Windows.Controls.DatePicker
    
    Friend WithEvents TextBlock4 As System.Windows.Controls.TextBlock
    
    Friend WithEvents TextBox_DepartMent As System.Windows.Controls.TextBox
    
    Friend WithEvents ComboBox_DepartMent As System.Windows.Controls.ComboBox
    
    Friend WithEvents TextBlock5 As System.Windows.Controls.TextBlock
    
    Friend WithEvents TextBox_District As System.Windows.Controls.TextBox
    
    Friend WithEvents ComboBox_District As System.Windows.Controls.ComboBox
    
    Friend WithEvents TextBlock6 As System.Windows.Controls.TextBlock
    
    Friend WithEvents TextBox_address As System.Windows.Controls.TextBox
    
    Friend WithEvents WrapPanel8 As System.Windows.Controls.WrapPanel
    
    Friend WithEvents TextBlock8 As System.Windows.Controls.TextBlock
    
    Friend WithEvents ComboBox_DetectionCycle As System.Windows.Controls.ComboBox
    
    Friend WithEvents TextBlock12x As System.Windows.Controls.TextBlock
    
    Friend WithEvents TextBox_Categoryx As System.Windows.Controls.TextBox
    
    Friend WithEvents ComboBox_Categoryx As System.Windows.Controls.ComboBox
    
    Friend WithEvents TextBlock1 As System.Windows.Controls.TextBlock
    
    Friend WithEvents TextBox_StateDate As System.Windows.Controls.TextBox
    
    Friend WithEvents ComboBox_FindType As System.Windows.Controls.ComboBox
    
    Friend WithEvents DatePicker_StateDate As System.Windows.Controls.DatePicker
    
    Friend WithEvents TextBlock14 As System.Windows.Controls.TextBlock
    
    Friend WithEvents TextBox_TimeLimits As System.Windows.Controls.TextBox
    
    Friend WithEvents ComboBox_TimeLimits As System.Windows.Controls.ComboBox
    
    Friend WithEvents TextBlock17 As System.Windows.Controls.TextBlock
    
    Friend WithEvents TextBox_TimeLimits2 As System.Windows.Controls.TextBox
    
    Friend WithEvents ComboBox_TimeLimits2 As System.Windows.Controls.ComboBox
    
    Friend WithEvents Button_Find As System.Windows.Controls.Button
    
    Friend WithEvents Button_DetectionCycle As System.Windows.Controls.Button
    
    Friend WithEvents TextBlock7 As System.Windows.Controls.TextBlock
    
    Friend WithEvents TabControl_UnitName As System.Windows.Controls.TabControl
    
    Friend WithEvents TabItem1 As System.Windows.Controls.TabItem
    
    Friend WithEvents Grid1 As System.Windows.Controls.Grid
    
    Friend WithEvents Border2 As System.Windows.Controls.Border
    
    Friend WithEvents Grid2 As System.Windows.Controls.Grid
    
    Friend WithEvents FLDQJC_BasicInformationDataGrid As System.Windows.Controls.DataGrid
    
    Friend WithEvents abc As System.Windows.Controls.DataGridTemplateColumn
    
    Friend WithEvents UnitIDColumn As System.Windows.Controls.DataGridTextColumn
    
    Friend WithEvents BranchIDColumn As System.Windows.Controls.DataGridTextColumn
    
    Friend WithEvents siteIDColumn As System.Windows.Controls.DataGridTextColumn
    
    Friend WithEvents SerialNumberColumn As System.Windows.Controls.DataGridTextColumn
    
    Friend WithEvents UnitNameColumn As System.Windows.Controls.DataGridTextColumn
    
    Friend WithEvents BranchNameColumn As System.Windows.Controls.DataGridTextColumn
    
    Friend WithEvents SiteNameColumn As System.Windows.Controls.DataGridTextColumn
    
    Friend WithEvents Siteprovince As System.Windows.Controls.DataGridTextColumn
    
    Friend WithEvents Sitecity As System.Windows.Controls.DataGridTextColumn
    
    Friend WithEvents Sitedistrict As System.Windows.Controls.DataGridTextColumn
    
    Friend WithEvents BrAddress As System.Windows.Controls.DataGridTextColumn
    
    Friend WithEvents DetectionCycleColumn As System.Windows.Controls.DataGridTextColumn
    
    Friend WithEvents TestDateColumn As System.Windows.Controls.DataGridTextColumn
    
    Friend WithEvents ValidDateColumn As System.Windows.Controls.DataGridTextColumn
    
    Friend WithEvents ReportTypeNameColumn As System.Windows.Controls.DataGridTextColumn
    
    Friend WithEvents sitegps_nColumn As System.Windows.Controls.DataGridTextColumn
    
    Friend WithEvents sitegps_eColumn As System.Windows.Controls.DataGridTextColumn
    
    Friend WithEvents ReceivableCostColumn As System.Windows.Controls.DataGridTextColumn
    
    Friend WithEvents ReceiptsCostColumn As System.Windows.Controls.DataGridTextColumn
    
    Friend WithEvents Industry_TypeColumn As System.Windows.Controls.DataGridTextColumn
    
    Friend WithEvents TestResultColumn As System.Windows.Controls.DataGridTextColumn
    
    Friend WithEvents TestPopedomColumn As System.Windows.Controls.DataGridTextColumn
    
    Friend WithEvents TestHeadColumn As System.Windows.Controls.DataGridTextColumn
    
    Friend WithEvents View_PP_state1 As System.Windows.Controls.MenuItem
    
    Friend WithEvents View_PP_state2 As System.Windows.Controls.MenuItem
    
    Friend WithEvents WrapPanel3 As System.Windows.Controls.WrapPanel
    
    Friend WithEvents Button_NotDetection1 As System.Windows.Controls.Button
    
    Friend WithEvents TextBlock9 As System.Windows.Controls.TextBlock
    
    Friend WithEvents Button_ThenExpire As System.Windows.Controls.Button
    
    Friend WithEvents Textblock_wsf As System.Windows.Controls.TextBlock
    
    Friend WithEvents TextBlock_ThenExpire As System.Windows.Controls.TextBlock
    
    Friend WithEvents Button_Warning As System.Windows.Controls.Button
    
    Friend WithEvents TextBlock_Warning As System.Windows.Controls.TextBlock
    
    Friend WithEvents Button_NotExpire As System.Windows.Controls.Button
    
    Friend WithEvents textblock_ysf As System.Windows.Controls.TextBlock
    
    Friend WithEvents TextBlock_NotExpire As System.Windows.Controls.TextBlock
    
    Friend WithEvents Button_All As System.Windows.Controls.Button
    
    Friend WithEvents TextBlock_All As System.Windows.Controls.TextBlock
    
    Friend WithEvents Button_NotDetection As System.Windows.Controls.Button
    
    Friend WithEvents TextBlock_NotDetection As System.Windows.Controls.TextBlock
    
    Friend WithEvents Button_Maps As System.Windows.Controls.Button
    
    Friend WithEvents Border4 As System.Windows.Controls.Border
    
    Friend WithEvents FLDQJC_UnitsFileDataGrid As System.Windows.Controls.DataGrid
    
    Friend WithEvents DataGridTextColumn1 As System.Windows.Controls.DataGridTextColumn
    
    Friend WithEvents DataGridTextColumn2 As System.Windows.Controls.DataGridTextColumn
    
    Friend WithEvents DataGridTextColumn5 As System.Windows.Controls.DataGridTextColumn
    
    Friend WithEvents Border5 As System.Windows.Controls.Border
    
    Friend WithEvents FLDQJC_UnitsFile_BranchDataGrid As System.Windows.Controls.DataGrid
    
    Friend WithEvents DataGridTextColumn18 As System.Windows.Controls.DataGridTextColumn
    
    Friend WithEvents DataGridTextColumn19 As System.Windows.Controls.DataGridTextColumn
    
    Friend WithEvents BrNameColumn As System.Windows.Controls.DataGridTextColumn
    
    Friend WithEvents DataGridTextColumn23 As System.Windows.Controls.DataGridTextColumn
    
    Friend WithEvents Grid3 As System.Windows.Controls.Grid
    
    Friend WithEvents chart As torlanix.ChartSamples.StyledChart
    
    Friend WithEvents WrapPane2 As System.Windows.Controls.WrapPanel
    
    Friend WithEvents Expander_统计范围 As System.Windows.Controls.Expander
    
    Friend WithEvents wrapPanel9 As System.Windows.Controls.WrapPanel
    
    Friend WithEvents RadioButton_统计范围_全省 As System.Windows.Controls.RadioButton
    
    Friend WithEvents RadioButton_统计范围_地区 As System.Windows.Controls.RadioButton
    
    Friend WithEvents Label7 As System.Windows.Controls.Label
    
    Friend WithEvents ComboBox1 As System.Windows.Controls.ComboBox
    
    Friend WithEvents CWJC As System.Windows.Controls.CheckBox
    
    Friend WithEvents BNDWJC As System.Windows.Controls.CheckBox
    
    Friend WithEvents CQ As System.Windows.Controls.CheckBox
    
    Friend WithEvents JJDQ As System.Windows.Controls.CheckBox
    
    Friend WithEvents YXQN As System.Windows.Controls.CheckBox
    
    Friend WithEvents Label10 As System.Windows.Controls.Label
    
    Friend WithEvents ComboBox2 As System.Windows.Controls.ComboBox
    
    Friend WithEvents Label9 As System.Windows.Controls.Label
    
    Friend WithEvents Label11 As System.Windows.Controls.Label
    
    Friend WithEvents CheckBox21 As System.Windows.Controls.CheckBox
    
    Friend WithEvents CheckBox22 As System.Windows.Controls.CheckBox
    
    Friend WithEvents Expander_检测统计 As System.Windows.Controls.Expander
    
    Friend WithEvents WrapPanel32 As System.Windows.Controls.WrapPanel
    
    Friend WithEvents wrapPanel11 As System.Windows.Controls.WrapPanel
    
    Friend WithEvents RadioButton_Table As System.Windows.Controls.RadioButton
    
    Friend WithEvents RadioButton_Histogram As System.Windows.Controls.RadioButton
    
    Friend WithEvents WrapPanel40 As System.Windows.Controls.WrapPanel
    
    Friend WithEvents Button_检测统计 As System.Windows.Controls.Button
    
    <System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("PresentationBuildTasks", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Never)>  _
    Public Sub Connect(ByVal connectionId As Integer, ByVal target As Object) Implements System.Windows.Markup.IComponentConnector.Connect
        If (connectionId = 1) Then
            Me.grid31 = CType(target,System.Windows.Controls.Grid)
            Return
        End If
        If (connectionId = 2) Then
            Me.Border1 = CType(target,System.Windows.Controls.Border)
            Return
        End If
        If (connectionId = 3) Then
            Me.Label_ReportTitle = CType(target,System.Windows.Controls.Label)
            Return
        End If
        If (connectionId = 4) Then
            Me.Grid_C = CType(target,System.Windows.Controls.Grid)
            Return
        End If
        If (connectionId = 5) Then
            Me.Expander_Find = CType(target,System.Windows.Controls.Expander)
            Return
        End If
        If (connectionId = 6) Then
            Me.Border3 = CType(target,System.Windows.Controls.Border)
            Return
        End If
        If (connectionId = 7) Then
            Me.WrapPanel1 = CType(target,System.Windows.Controls.WrapPanel)
            Return
        End If
        If (connectionId = 8) Then
            Me.WrapPanel2 = CType(target,System.Windows.Controls.WrapPanel)
            Return
        End If
        If (connectionId = 9) Then
            Me.TextBlock12 = CType(target,System.Windows.Controls.TextBlock)
            Return
        End If
        If (connectionId = 10) Then
            Me.TextBox_Category = CType(target,System.Windows.Controls.TextBox)
            Return
        End If
        If (connectionId = 11) Then
            Me.ComboBox_Category = CType(target,System.Windows.Controls.ComboBox)
            Return
        End If
        If (connectionId = 12) Then
            Me.TextBlock3 = CType(target,System.Windows.Controls.TextBlock)
            Return
        End If
        If (connectionId = 13) Then
            Me.TextBox_Key = CType(target,System.Windows.Controls.TextBox)
            Return
        End If
        If (connectionId = 14) Then
            Me.ComboBox_City = CType(target,System.Windows.Controls.ComboBox)
            Return
        End If
        If (connectionId = 15) Then
            Me.TextBlock10 = CType(target,System.Windows.Controls.TextBlock)
            Return
        End If
        If (connectionId = 16) Then
            Me.TextBox_EndDate2 = CType(target,System.Windows.Controls.TextBox)
            Return
        End If
        If (connectionId = 17) Then
            Me.DatePicker_EndDate2 = CType(target,System.Windows.Controls.DatePicker)
            Return
        End If
        If (connectionId = 18) Then
            Me.TextBlock2 = CType(target,System.Windows.Controls.TextBlock)
            Return
        End If
        If (connectionId = 19) Then
            Me.TextBox_EndDate = CType(target,System.Windows.Controls.TextBox)
            Return
        End If
        If (connectionId = 20) Then
            Me.DatePicker_EndDate = CType(target,System.Windows.Controls.DatePicker)
            Return
        End If
        If (connectionId = 21) Then
            Me.TextBlock4 = CType(target,System.Windows.Controls.TextBlock)
            Return
        End If
        If (connectionId = 22) Then
            Me.TextBox_DepartMent = CType(target,System.Windows.Controls.TextBox)
            Return
        End If
        If (connectionId = 23) Then
            Me.ComboBox_DepartMent = CType(target,System.Windows.Controls.ComboBox)
            Return
        End If
        If (connectionId = 24) Then
            Me.TextBlock5 = CType(target,System.Windows.Controls.TextBlock)
            Return
        End If
        If (connectionId = 25) Then
            Me.TextBox_District = CType(target,System.Windows.Controls.TextBox)
            Return
        End If
        If (connectionId = 26) Then
            Me.ComboBox_District = CType(target,System.Windows.Controls.ComboBox)
            Return
        End If
        If (connectionId = 27) Then
            Me.TextBlock6 = CType(target,System.Windows.Controls.TextBlock)
            Return
        End If
        If (connectionId = 28) Then
            Me.TextBox_address = CType(target,System.Windows.Controls.TextBox)
            Return
        End If
        If (connectionId = 29) Then
            Me.WrapPanel8 = CType(target,System.Windows.Controls.WrapPanel)
            Return
        End If
        If (connectionId = 30) Then
            Me.TextBlock8 = CType(target,System.Windows.Controls.TextBlock)
            Return
        End If
        If (connectionId = 31) Then
            Me.ComboBox_DetectionCycle = CType(target,System.Windows.Controls.ComboBox)
            Return
        End If
        If (connectionId = 32) Then
            Me.TextBlock12x = CType(target,System.Windows.Controls.TextBlock)
            Return
        End If
        If (connectionId = 33) Then
            Me.TextBox_Categoryx = CType(target,System.Windows.Controls.TextBox)
            Return
        End If
        If (connectionId = 34) Then
            Me.ComboBox_Categoryx = CType(target,System.Windows.Controls.ComboBox)
            Return
        End If
        If (connectionId = 35) Then
            Me.TextBlock1 = CType(target,System.Windows.Controls.TextBlock)
            Return
        End If
        If (connectionId = 36) Then
            Me.TextBox_StateDate = CType(target,System.Windows.Controls.TextBox)
            Return
        End If
        If (connectionId = 37) Then
            Me.ComboBox_FindType = CType(target,System.Windows.Controls.ComboBox)
            Return
        End If
        If (connectionId = 38) Then
            Me.DatePicker_StateDate = CType(target,System.Windows.Controls.DatePicker)
            Return
        End If
        If (connectionId = 39) Then
            Me.TextBlock14 = CType(target,System.Windows.Controls.TextBlock)
            Return
        End If
        If (connectionId = 40) Then
            Me.TextBox_TimeLimits = CType(target,System.Windows.Controls.TextBox)
            Return
        End If
        If (connectionId = 41) Then
            Me.ComboBox_TimeLimits = CType(target,System.Windows.Controls.ComboBox)
            Return
        End If
        If (connectionId = 42) Then
            Me.TextBlock17 = CType(target,System.Windows.Controls.TextBlock)
            Return
        End If
        If (connectionId = 43) Then
            Me.TextBox_TimeLimits2 = CType(target,System.Windows.Controls.TextBox)
            Return
        End If
        If (connectionId = 44) Then
            Me.ComboBox_TimeLimits2 = CType(target,System.Windows.Controls.ComboBox)
            Return
        End If
        If (connectionId = 45) Then
            Me.Button_Find = CType(target,System.Windows.Controls.Button)
            Return
        End If
        If (connectionId = 46) Then
            Me.Button_DetectionCycle = CType(target,System.Windows.Controls.Button)
            Return
        End If
        If (connectionId = 47) Then
            Me.TextBlock7 = CType(target,System.Windows.Controls.TextBlock)
            Return
        End If
        If (connectionId = 48) Then
            Me.TabControl_UnitName = CType(target,System.Windows.Controls.TabControl)
            Return
        End If
        If (connectionId = 49) Then
            Me.TabItem1 = CType(target,System.Windows.Controls.TabItem)
            Return
        End If
        If (connectionId = 50) Then
            Me.Grid1 = CType(target,System.Windows.Controls.Grid)
            Return
        End If
        If (connectionId = 51) Then
            Me.Border2 = CType(target,System.Windows.Controls.Border)
            Return
        End If
        If (connectionId = 52) Then
            Me.Grid2 = CType(target,System.Windows.Controls.Grid)
            Return
        End If
        If (connectionId = 53) Then
            Me.FLDQJC_BasicInformationDataGrid = CType(target,System.Windows.Controls.DataGrid)
            Return
        End If
        If (connectionId = 54) Then
            Me.abc = CType(target,System.Windows.Controls.DataGridTemplateColumn)
            Return
        End If
        If (connectionId = 55) Then
            Me.UnitIDColumn = CType(target,System.Windows.Controls.DataGridTextColumn)
            Return
        End If
        If (connectionId = 56) Then
            Me.BranchIDColumn = CType(target,System.Windows.Controls.DataGridTextColumn)
            Return
        End If
        If (connectionId = 57) Then
            Me.siteIDColumn = CType(target,System.Windows.Controls.DataGridTextColumn)
            Return
        End If
        If (connectionId = 58) Then
            Me.SerialNumberColumn = CType(target,System.Windows.Controls.DataGridTextColumn)
            Return
        End If
        If (connectionId = 59) Then
            Me.UnitNameColumn = CType(target,System.Windows.Controls.DataGridTextColumn)
            Return
        End If
        If (connectionId = 60) Then
            Me.BranchNameColumn = CType(target,System.Windows.Controls.DataGridTextColumn)
            Return
        End If
        If (connectionId = 61) Then
            Me.SiteNameColumn = CType(target,System.Windows.Controls.DataGridTextColumn)
            Return
        End If
        If (connectionId = 62) Then
            Me.Siteprovince = CType(target,System.Windows.Controls.DataGridTextColumn)
            Return
        End If
        If (connectionId = 63) Then
            Me.Sitecity = CType(target,System.Windows.Controls.DataGridTextColumn)
            Return
        End If
        If (connectionId = 64) Then
            Me.Sitedistrict = CType(target,System.Windows.Controls.DataGridTextColumn)
            Return
        End If
        If (connectionId = 65) Then
            Me.BrAddress = CType(target,System.Windows.Controls.DataGridTextColumn)
            Return
        End If
        If (connectionId = 66) Then
            Me.DetectionCycleColumn = CType(target,System.Windows.Controls.DataGridTextColumn)
            Return
        End If
        If (connectionId = 67) Then
            Me.TestDateColumn = CType(target,System.Windows.Controls.DataGridTextColumn)
            Return
        End If
        If (connectionId = 68) Then
            Me.ValidDateColumn = CType(target,System.Windows.Controls.DataGridTextColumn)
            Return
        End If
        If (connectionId = 69) Then
            Me.ReportTypeNameColumn = CType(target,System.Windows.Controls.DataGridTextColumn)
            Return
        End If
        If (connectionId = 70) Then
            Me.sitegps_nColumn = CType(target,System.Windows.Controls.DataGridTextColumn)
            Return
        End If
        If (connectionId = 71) Then
            Me.sitegps_eColumn = CType(target,System.Windows.Controls.DataGridTextColumn)
            Return
        End If
        If (connectionId = 72) Then
            Me.ReceivableCostColumn = CType(target,System.Windows.Controls.DataGridTextColumn)
            Return
        End If
        If (connectionId = 73) Then
            Me.ReceiptsCostColumn = CType(target,System.Windows.Controls.DataGridTextColumn)
            Return
        End If
        If (connectionId = 74) Then
            Me.Industry_TypeColumn = CType(target,System.Windows.Controls.DataGridTextColumn)
            Return
        End If
        If (connectionId = 75) Then
            Me.TestResultColumn = CType(target,System.Windows.Controls.DataGridTextColumn)
            Return
        End If
        If (connectionId = 76) Then
            Me.TestPopedomColumn = CType(target,System.Windows.Controls.DataGridTextColumn)
            Return
        End If
        If (connectionId = 77) Then
            Me.TestHeadColumn = CType(target,System.Windows.Controls.DataGridTextColumn)
            Return
        End If
        If (connectionId = 78) Then
            Me.View_PP_state1 = CType(target,System.Windows.Controls.MenuItem)
            AddHandler Me.View_PP_state1.Click, New System.Windows.RoutedEventHandler(AddressOf Me.atact_site)
            Return
        End If
        If (connectionId = 79) Then
            Me.View_PP_state2 = CType(target,System.Windows.Controls.MenuItem)
            AddHandler Me.View_PP_state2.Click, New System.Windows.RoutedEventHandler(AddressOf Me.atact_report)
            Return
        End If
        If (connectionId = 80) Then
            Me.WrapPanel3 = CType(target,System.Windows.Controls.WrapPanel)
            Return
        End If
        If (connectionId = 81) Then
            Me.Button_NotDetection1 = CType(target,System.Windows.Controls.Button)
            Return
        End If
        If (connectionId = 82) Then
            Me.TextBlock9 = CType(target,System.Windows.Controls.TextBlock)
            Return
        End If
        If (connectionId = 83) Then
            Me.Button_ThenExpire = CType(target,System.Windows.Controls.Button)
            Return
        End If
        If (connectionId = 84) Then
            Me.Textblock_wsf = CType(target,System.Windows.Controls.TextBlock)
            Return
        End If
        If (connectionId = 85) Then
            Me.TextBlock_ThenExpire = CType(target,System.Windows.Controls.TextBlock)
            Return
        End If
        If (connectionId = 86) Then
            Me.Button_Warning = CType(target,System.Windows.Controls.Button)
            Return
        End If
        If (connectionId = 87) Then
            Me.TextBlock_Warning = CType(target,System.Windows.Controls.TextBlock)
            Return
        End If
        If (connectionId = 88) Then
            Me.Button_NotExpire = CType(target,System.Windows.Controls.Button)
            Return
        End If
        If (connectionId = 89) Then
            Me.textblock_ysf = CType(target,System.Windows.Controls.TextBlock)
            Return
        End If
        If (connectionId = 90) Then
            Me.TextBlock_NotExpire = CType(target,System.Windows.Controls.TextBlock)
            Return
        End If
        If (connectionId = 91) Then
            Me.Button_All = CType(target,System.Windows.Controls.Button)
            Return
        End If
        If (connectionId = 92) Then
            Me.TextBlock_All = CType(target,System.Windows.Controls.TextBlock)
            Return
        End If
        If (connectionId = 93) Then
            Me.Button_NotDetection = CType(target,System.Windows.Controls.Button)
            Return
        End If
        If (connectionId = 94) Then
            Me.TextBlock_NotDetection = CType(target,System.Windows.Controls.TextBlock)
            Return
        End If
        If (connectionId = 95) Then
            Me.Button_Maps = CType(target,System.Windows.Controls.Button)
            Return
        End If
        If (connectionId = 96) Then
            Me.Border4 = CType(target,System.Windows.Controls.Border)
            Return
        End If
        If (connectionId = 97) Then
            Me.FLDQJC_UnitsFileDataGrid = CType(target,System.Windows.Controls.DataGrid)
            Return
        End If
        If (connectionId = 98) Then
            Me.DataGridTextColumn1 = CType(target,System.Windows.Controls.DataGridTextColumn)
            Return
        End If
        If (connectionId = 99) Then
            Me.DataGridTextColumn2 = CType(target,System.Windows.Controls.DataGridTextColumn)
            Return
        End If
        If (connectionId = 100) Then
            Me.DataGridTextColumn5 = CType(target,System.Windows.Controls.DataGridTextColumn)
            Return
        End If
        If (connectionId = 101) Then
            Me.Border5 = CType(target,System.Windows.Controls.Border)
            Return
        End If
        If (connectionId = 102) Then
            Me.FLDQJC_UnitsFile_BranchDataGrid = CType(target,System.Windows.Controls.DataGrid)
            Return
        End If
        If (connectionId = 103) Then
            Me.DataGridTextColumn18 = CType(target,System.Windows.Controls.DataGridTextColumn)
            Return
        End If
        If (connectionId = 104) Then
            Me.DataGridTextColumn19 = CType(target,System.Windows.Controls.DataGridTextColumn)
            Return
        End If
        If (connectionId = 105) Then
            Me.BrNameColumn = CType(target,System.Windows.Controls.DataGridTextColumn)
            Return
        End If
        If (connectionId = 106) Then
            Me.DataGridTextColumn23 = CType(target,System.Windows.Controls.DataGridTextColumn)
            Return
        End If
        If (connectionId = 107) Then
            Me.Grid3 = CType(target,System.Windows.Controls.Grid)
            Return
        End If
        If (connectionId = 108) Then
            Me.chart = CType(target,torlanix.ChartSamples.StyledChart)
            Return
        End If
        If (connectionId = 109) Then
            Me.WrapPane2 = CType(target,System.Windows.Controls.WrapPanel)
            Return
        End If
        If (connectionId = 110) Then
            Me.Expander_统计范围 = CType(target,System.Windows.Controls.Expander)
            Return
        End If
        If (connectionId = 111) Then
            Me.wrapPanel9 = CType(target,System.Windows.Controls.WrapPanel)
            Return
        End If
        If (connectionId = 112) Then
            Me.RadioButton_统计范围_全省 = CType(target,System.Windows.Controls.RadioButton)
            Return
        End If
        If (connectionId = 113) Then
            Me.RadioButton_统计范围_地区 = CType(target,System.Windows.Controls.RadioButton)
            Return
        End If
        If (connectionId = 114) Then
            Me.Label7 = CType(target,System.Windows.Controls.Label)
            Return
        End If
        If (connectionId = 115) Then
            Me.ComboBox1 = CType(target,System.Windows.Controls.ComboBox)
            Return
        End If
        If (connectionId = 116) Then
            Me.CWJC = CType(target,System.Windows.Controls.CheckBox)
            Return
        End If
        If (connectionId = 117) Then
            Me.BNDWJC = CType(target,System.Windows.Controls.CheckBox)
            Return
        End If
        If (connectionId = 118) Then
            Me.CQ = CType(target,System.Windows.Controls.CheckBox)
            Return
        End If
        If (connectionId = 119) Then
            Me.JJDQ = CType(target,System.Windows.Controls.CheckBox)
            Return
        End If
        If (connectionId = 120) Then
            Me.YXQN = CType(target,System.Windows.Controls.CheckBox)
            Return
        End If
        If (connectionId = 121) Then
            Me.Label10 = CType(target,System.Windows.Controls.Label)
            Return
        End If
        If (connectionId = 122) Then
            Me.ComboBox2 = CType(target,System.Windows.Controls.ComboBox)
            Return
        End If
        If (connectionId = 123) Then
            Me.Label9 = CType(target,System.Windows.Controls.Label)
            Return
        End If
        If (connectionId = 124) Then
            Me.Label11 = CType(target,System.Windows.Controls.Label)
            Return
        End If
        If (connectionId = 125) Then
            Me.CheckBox21 = CType(target,System.Windows.Controls.CheckBox)
            Return
        End If
        If (connectionId = 126) Then
            Me.CheckBox22 = CType(target,System.Windows.Controls.CheckBox)
            Return
        End If
        If (connectionId = 127) Then
            Me.Expander_检测统计 = CType(target,System.Windows.Controls.Expander)
            Return
        End If
        If (connectionId = 128) Then
            Me.WrapPanel32 = CType(target,System.Windows.Controls.WrapPanel)
            Return
        End If
        If (connectionId = 129) Then
            Me.wrapPanel11 = CType(target,System.Windows.Controls.WrapPanel)
            Return
        End If
        If (connectionId = 130) Then
            Me.RadioButton_Table = CType(target,System.Windows.Controls.RadioButton)
            Return
        End If
        If (connectionId = 131) Then
            Me.RadioButton_Histogram = CType(target,System.Windows.Controls.RadioButton)
            Return
        End If
        If (connectionId = 132) Then
            Me.WrapPanel40 = CType(target,System.Windows.Controls.WrapPanel)
            Return
        End If
        If (connectionId = 133) Then
            Me.Button_检测统计 = CType(target,System.Windows.Controls.Button)
            Return
        End If
        Me._contentLoaded = True
    End Sub
End Class
