Partial Public Class Page_Site_Type
    Inherits System.Windows.Window
    Implements Global.System.Windows.Markup.IComponentConnector

    '''<summary>
    '''TextBox_IsCalculatedEnvironment2 控件。
    '''</summary>
    Friend WithEvents TextBox_IsCalculatedEnvironment2 As Global.System.Windows.Controls.TextBox

    '''<summary>
    '''TextBox_ChargeUnitPrice2 控件。
    '''</summary>
    Friend WithEvents TextBox_ChargeUnitPrice2 As Global.System.Windows.Controls.TextBox

    '''<summary>
    '''TextBox_ChargeUnit2 控件。
    '''</summary>
    Friend WithEvents TextBox_ChargeUnit2 As Global.System.Windows.Controls.TextBox

    '''<summary>
    '''TextBox_ChargeStandard2 控件。
    '''</summary>
    Friend WithEvents TextBox_ChargeStandard2 As Global.System.Windows.Controls.TextBox

    '''<summary>
    '''TextBox_ChargeStandardID2 控件。
    '''</summary>
    Friend WithEvents TextBox_ChargeStandardID2 As Global.System.Windows.Controls.TextBox

    '''<summary>
    '''TextBox_ChargeItem2 控件。
    '''</summary>
    Friend WithEvents TextBox_ChargeItem2 As Global.System.Windows.Controls.TextBox

    '''<summary>
    '''TextBox_ChargeTag2 控件。
    '''</summary>
    Friend WithEvents TextBox_ChargeTag2 As Global.System.Windows.Controls.TextBox

    '''<summary>
    '''TextBox_SiteYear_M2 控件。
    '''</summary>
    Friend WithEvents TextBox_SiteYear_M2 As Global.System.Windows.Controls.TextBox

    '''<summary>
    '''TextBox_EntyPersonnel_M2 控件。
    '''</summary>
    Friend WithEvents TextBox_EntyPersonnel_M2 As Global.System.Windows.Controls.TextBox

    '''<summary>
    '''TextBox_CreatTime_M2 控件。
    '''</summary>
    Friend WithEvents TextBox_CreatTime_M2 As Global.System.Windows.Controls.TextBox

    '''<summary>
    '''TextBlock12 控件。
    '''</summary>
    Friend WithEvents TextBlock12 As Global.System.Windows.Controls.TextBlock

    '''<summary>
    '''TabItem_TestItemEdit22 控件。
    '''</summary>
    Friend WithEvents TabItem_TestItemEdit22 As Global.System.Windows.Controls.TabItem

    '''<summary>
    '''Border_TestItemEdit22 控件。
    '''</summary>
    Friend WithEvents Border_TestItemEdit22 As Global.System.Windows.Controls.Border

    '''<summary>
    '''DataGrid_public 控件。
    '''</summary>
    Friend WithEvents DataGrid_public As Global.System.Windows.Controls.DataGrid

    '''<summary>
    '''DataGridTextColumn722 控件。
    '''</summary>
    Friend WithEvents DataGridTextColumn722 As Global.System.Windows.Controls.DataGridTextColumn

    '''<summary>
    '''DataGridTextColumn822 控件。
    '''</summary>
    Friend WithEvents DataGridTextColumn822 As Global.System.Windows.Controls.DataGridTextColumn

    '''<summary>
    '''DataGridTextColumn922 控件。
    '''</summary>
    Friend WithEvents DataGridTextColumn922 As Global.System.Windows.Controls.DataGridTextColumn

    '''<summary>
    '''DataGridTextColumn1022 控件。
    '''</summary>
    Friend WithEvents DataGridTextColumn1022 As Global.System.Windows.Controls.DataGridTextColumn

    '''<summary>
    '''DataGridTextColumn1122 控件。
    '''</summary>
    Friend WithEvents DataGridTextColumn1122 As Global.System.Windows.Controls.DataGridTextColumn

    '''<summary>
    '''DataGridTextColumn1222 控件。
    '''</summary>
    Friend WithEvents DataGridTextColumn1222 As Global.System.Windows.Controls.DataGridTextColumn

    '''<summary>
    '''FLDQJC_TestItme122 控件。
    '''</summary>
    Friend WithEvents FLDQJC_TestItme122 As Global.System.Windows.Controls.ContextMenu

    '''<summary>
    '''FLDQJC_TestItem_Add222 控件。
    '''</summary>
    Friend WithEvents FLDQJC_TestItem_Add222 As Global.System.Windows.Controls.MenuItem

    '''<summary>
    '''FLDQJC_TestItem_edit22 控件。
    '''</summary>
    Friend WithEvents FLDQJC_TestItem_edit22 As Global.System.Windows.Controls.MenuItem

    '''<summary>
    '''FLDQJC_TestItem_Dele122 控件。
    '''</summary>
    Friend WithEvents FLDQJC_TestItem_Dele122 As Global.System.Windows.Controls.MenuItem

    '''<summary>
    '''WrapPanel_M22 控件。
    '''</summary>
    Friend WithEvents WrapPanel_M22 As Global.System.Windows.Controls.WrapPanel

    '''<summary>
    '''WrapPanel322 控件。
    '''</summary>
    Friend WithEvents WrapPanel322 As Global.System.Windows.Controls.WrapPanel

    '''<summary>
    '''TextBox_ItemId_M22 控件。
    '''</summary>
    Friend WithEvents TextBox_ItemId_M22 As Global.System.Windows.Controls.TextBox

    '''<summary>
    '''TextBox_ItemCategory2_M21 控件。
    '''</summary>
    Friend WithEvents TextBox_ItemCategory2_M21 As Global.System.Windows.Controls.TextBox

    '''<summary>
    '''TextBox_TestItem_M21 控件。
    '''</summary>
    Friend WithEvents TextBox_TestItem_M21 As Global.System.Windows.Controls.TextBox

    '''<summary>
    '''TextBox_TestStandard_M21 控件。
    '''</summary>
    Friend WithEvents TextBox_TestStandard_M21 As Global.System.Windows.Controls.TextBox

    '''<summary>
    '''ComboBox_TestStandard_M22 控件。
    '''</summary>
    Friend WithEvents ComboBox_TestStandard_M22 As Global.System.Windows.Controls.ComboBox

    '''<summary>
    '''TextBox_MeasureValue_M22 控件。
    '''</summary>
    Friend WithEvents TextBox_MeasureValue_M22 As Global.System.Windows.Controls.TextBox

    '''<summary>
    '''ComboBox_MeasureValue_M22 控件。
    '''</summary>
    Friend WithEvents ComboBox_MeasureValue_M22 As Global.System.Windows.Controls.ComboBox

    '''<summary>
    '''TextBox_TestItemUnit_M22 控件。
    '''</summary>
    Friend WithEvents TextBox_TestItemUnit_M22 As Global.System.Windows.Controls.TextBox

    '''<summary>
    '''ComboBox_TestItemUnit_M22 控件。
    '''</summary>
    Friend WithEvents ComboBox_TestItemUnit_M22 As Global.System.Windows.Controls.ComboBox

    '''<summary>
    '''TextBox_TestItemID_ADD22 控件。
    '''</summary>
    Friend WithEvents TextBox_TestItemID_ADD22 As Global.System.Windows.Controls.TextBox

    '''<summary>
    '''TextBox_Serialnumber_add22 控件。
    '''</summary>
    Friend WithEvents TextBox_Serialnumber_add22 As Global.System.Windows.Controls.TextBox

    '''<summary>
    '''Button_TestItemEdit_Charge22 控件。
    '''</summary>
    Friend WithEvents Button_TestItemEdit_Charge22 As Global.System.Windows.Controls.Button

    '''<summary>
    '''WrapPanel_Notes22 控件。
    '''</summary>
    Friend WithEvents WrapPanel_Notes22 As Global.System.Windows.Controls.WrapPanel

    '''<summary>
    '''WrapPanel1322 控件。
    '''</summary>
    Friend WithEvents WrapPanel1322 As Global.System.Windows.Controls.WrapPanel

    '''<summary>
    '''Button_TestItemSave_M22 控件。
    '''</summary>
    Friend WithEvents Button_TestItemSave_M22 As Global.System.Windows.Controls.Button

    '''<summary>
    '''Button_TestItemCancel_M22 控件。
    '''</summary>
    Friend WithEvents Button_TestItemCancel_M22 As Global.System.Windows.Controls.Button

    '''<summary>
    '''Button_TestItem_dele_M22 控件。
    '''</summary>
    Friend WithEvents Button_TestItem_dele_M22 As Global.System.Windows.Controls.Button

    '''<summary>
    '''Button_TestItemEdit_M22 控件。
    '''</summary>
    Friend WithEvents Button_TestItemEdit_M22 As Global.System.Windows.Controls.Button

    '''<summary>
    '''Button_TestItemAdd_M22 控件。
    '''</summary>
    Friend WithEvents Button_TestItemAdd_M22 As Global.System.Windows.Controls.Button

    '''<summary>
    '''TextBox_TemplateTag_M22 控件。
    '''</summary>
    Friend WithEvents TextBox_TemplateTag_M22 As Global.System.Windows.Controls.TextBox

    '''<summary>
    '''TextBox_TestItemHight22 控件。
    '''</summary>
    Friend WithEvents TextBox_TestItemHight22 As Global.System.Windows.Controls.TextBox

    '''<summary>
    '''TextBox_IsCalculatedHeight22 控件。
    '''</summary>
    Friend WithEvents TextBox_IsCalculatedHeight22 As Global.System.Windows.Controls.TextBox

    '''<summary>
    '''TextBox_ItemEnvironment22 控件。
    '''</summary>
    Friend WithEvents TextBox_ItemEnvironment22 As Global.System.Windows.Controls.TextBox

    '''<summary>
    '''TextBox_IsCalculatedEnvironment22 控件。
    '''</summary>
    Friend WithEvents TextBox_IsCalculatedEnvironment22 As Global.System.Windows.Controls.TextBox

    '''<summary>
    '''TextBox_ChargeUnitPrice22 控件。
    '''</summary>
    Friend WithEvents TextBox_ChargeUnitPrice22 As Global.System.Windows.Controls.TextBox

    '''<summary>
    '''TextBox_ChargeUnit22 控件。
    '''</summary>
    Friend WithEvents TextBox_ChargeUnit22 As Global.System.Windows.Controls.TextBox

    '''<summary>
    '''TextBox_ChargeStandard22 控件。
    '''</summary>
    Friend WithEvents TextBox_ChargeStandard22 As Global.System.Windows.Controls.TextBox

    '''<summary>
    '''TextBox_ChargeStandardID22 控件。
    '''</summary>
    Friend WithEvents TextBox_ChargeStandardID22 As Global.System.Windows.Controls.TextBox

    '''<summary>
    '''TextBox_ChargeItem22 控件。
    '''</summary>
    Friend WithEvents TextBox_ChargeItem22 As Global.System.Windows.Controls.TextBox

    '''<summary>
    '''TextBox_ChargeTag22 控件。
    '''</summary>
    Friend WithEvents TextBox_ChargeTag22 As Global.System.Windows.Controls.TextBox

    '''<summary>
    '''TextBox_SiteYear_M22 控件。
    '''</summary>
    Friend WithEvents TextBox_SiteYear_M22 As Global.System.Windows.Controls.TextBox

    '''<summary>
    '''TextBox_EntyPersonnel_M22 控件。
    '''</summary>
    Friend WithEvents TextBox_EntyPersonnel_M22 As Global.System.Windows.Controls.TextBox

    '''<summary>
    '''TextBox_CreatTime_M22 控件。
    '''</summary>
    Friend WithEvents TextBox_CreatTime_M22 As Global.System.Windows.Controls.TextBox

    '''<summary>
    '''TextBlock122 控件。
    '''</summary>
    Friend WithEvents TextBlock122 As Global.System.Windows.Controls.TextBlock

    '''<summary>
    '''InitializeComponent
    '''</summary>
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("PresentationBuildTasks", "4.0.0.0")>  _
    Public Sub InitializeComponent() Implements Global.System.Windows.Markup.IComponentConnector.InitializeComponent
        If _contentLoaded Then
            Return
        End If
        _contentLoaded = True
        Dim resourceLocater As Global.System.Uri = New Global.System.Uri("/FLGL_DBMS2014;component/windows/page_site_type.xaml", Global.System.UriKind.Relative)
        Global.System.Windows.Application.LoadComponent(Me, resourceLocater)
    End Sub

End Class
