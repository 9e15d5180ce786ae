Partial Public Class Page_WholeProvinceStatistics
    Inherits System.Windows.Controls.Page
    Implements System.Windows.Markup.IComponentConnector
    
    Friend WithEvents FLYSJC_Statistics_CityDataGrid As System.Windows.Controls.DataGrid
    
    Friend WithEvents IDColumn4 As System.Windows.Controls.DataGridTextColumn
    
    Friend WithEvents City_NumberColumn1 As System.Windows.Controls.DataGridTextColumn
    
    Friend WithEvents CityColumn1 As System.Windows.Controls.DataGridTextColumn
    
    Friend WithEvents ItemNameColumn1 As System.Windows.Controls.DataGridTextColumn
    
    Friend WithEvents ItemDescribeColumn1 As System.Windows.Controls.DataGridTextColumn
    
    Friend WithEvents QualifiedColumn4 As System.Windows.Controls.DataGridTextColumn
    
    Friend WithEvents HiddenColumn4 As System.Windows.Controls.DataGridTextColumn
    
    Friend WithEvents RecheckColumn4 As System.Windows.Controls.DataGridTextColumn
    
    Friend WithEvents SJSH_Statistics_CityDataGrid As System.Windows.Controls.DataGrid
    
    Friend WithEvents IDColumn6 As System.Windows.Controls.DataGridTextColumn
    
    Friend WithEvents City_NumberColumn2 As System.Windows.Controls.DataGridTextColumn
    
    Friend WithEvents DetectionUnit_CodeColumn2 As System.Windows.Controls.DataGridTextColumn
    
    Friend WithEvents CityColumn2 As System.Windows.Controls.DataGridTextColumn
    
    Friend WithEvents NewItemColumn As System.Windows.Controls.DataGridTextColumn
    
    Friend WithEvents NewItemQualifiedColumn As System.Windows.Controls.DataGridTextColumn
    
    Friend WithEvents NewSubItemColumn As System.Windows.Controls.DataGridTextColumn
    
    Friend WithEvents NewSubItemQualifiedColumn As System.Windows.Controls.DataGridTextColumn
    
    Friend WithEvents MajorItemColumn As System.Windows.Controls.DataGridTextColumn
    
    Friend WithEvents MajorItemQualifiedColumn As System.Windows.Controls.DataGridTextColumn
    
    Friend WithEvents MajorSubItemColumn As System.Windows.Controls.DataGridTextColumn
    
    Friend WithEvents MajorSubItemQualifiedColumn As System.Windows.Controls.DataGridTextColumn
    
    Friend WithEvents SJSH_Statistics_CountyDataGrid As System.Windows.Controls.DataGrid
    
    Friend WithEvents IDColumn8 As System.Windows.Controls.DataGridTextColumn
    
    Friend WithEvents County_NumberColumn2 As System.Windows.Controls.DataGridTextColumn
    
    Friend WithEvents DetectionUnit_CodeColumn3 As System.Windows.Controls.DataGridTextColumn
    
    Friend WithEvents CountyColumn2 As System.Windows.Controls.DataGridTextColumn
    
    Friend WithEvents NewItemColumn2 As System.Windows.Controls.DataGridTextColumn
    
    Friend WithEvents NewItemQualifiedColumn2 As System.Windows.Controls.DataGridTextColumn
    
    Friend WithEvents NewSubItemColumn2 As System.Windows.Controls.DataGridTextColumn
    
    Friend WithEvents NewSubItemQualifiedColumn2 As System.Windows.Controls.DataGridTextColumn
    
    Friend WithEvents MajorItemColumn2 As System.Windows.Controls.DataGridTextColumn
    
    Friend WithEvents MajorItemQualifiedColumn2 As System.Windows.Controls.DataGridTextColumn
    
    Friend WithEvents MajorSubItemColumn2 As System.Windows.Controls.DataGridTextColumn
    
    Friend WithEvents MajorSubItemQualifiedColumn2 As System.Windows.Controls.DataGridTextColumn
    
    Friend WithEvents SJSH_Statistics_ProvinceDataGrid As System.Windows.Controls.DataGrid
    
    Friend WithEvents IDColumn7 As System.Windows.Controls.DataGridTextColumn
    
    Friend WithEvents District_NumberColumn2 As System.Windows.Controls.DataGridTextColumn
    
    Friend WithEvents DistrictColumn2 As System.Windows.Controls.DataGridTextColumn
    
    Friend WithEvents NewItemColumn1 As System.Windows.Controls.DataGridTextColumn
    
    Friend WithEvents NewItemQualifiedColumn1 As System.Windows.Controls.DataGridTextColumn
    
    Friend WithEvents NewSubItemColumn1 As System.Windows.Controls.DataGridTextColumn
    
    Friend WithEvents NewSubItemQualifiedColumn1 As System.Windows.Controls.DataGridTextColumn
    
    Friend WithEvents MajorItemColumn1 As System.Windows.Controls.DataGridTextColumn
    
    Friend WithEvents MajorItemQualifiedColumn1 As System.Windows.Controls.DataGridTextColumn
    
    Friend WithEvents MajorSubItemColumn1 As System.Windows.Controls.DataGridTextColumn
    
    Friend WithEvents MajorSubItemQualifiedColumn1 As System.Windows.Controls.DataGridTextColumn
    
    Friend WithEvents Expander3 As System.Windows.Controls.Expander
    
    Friend WithEvents WrapPanel12 As System.Windows.Controls.WrapPanel
    
    Friend WithEvents WrapPanel9 As System.Windows.Controls.WrapPanel
    
    Friend WithEvents Button_Find As System.Windows.Controls.Button
    
    Friend WithEvents RadioButton_XXLB As System.Windows.Controls.RadioButton
    
    '''<summary>
    '''InitializeComponent
    '''</summary>
    <System.Diagnostics.DebuggerNonUserCodeAttribute(), System.CodeDom.Compiler.GeneratedCodeAttribute("PresentationBuildTasks", "4.0.0.0")>  _
    Public Sub InitializeComponent() Implements System.Windows.Markup.IComponentConnector.InitializeComponent
        If _contentLoaded Then
            Return
        End If
        _contentLoaded = true
        Dim resourceLocater As System.Uri = New System.Uri("/FLGL_DBMS2014;component/windows/page_wholeprovincestatistics.xaml", System.UriKind.Relative)
        
        #ExternalSource("..\..\..\windows\Page_WholeProvinceStatistics.xaml",1)
        System.Windows.Application.LoadComponent(Me, resourceLocater)
        
        #End ExternalSource
    End Sub
    
End Class
