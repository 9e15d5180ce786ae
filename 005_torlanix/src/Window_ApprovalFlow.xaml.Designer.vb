<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Window_ApprovalFlow
    Inherits System.Windows.Window
    Implements Global.System.Windows.Markup.IComponentConnector

    Friend WithEvents Border_Main As Global.System.Windows.Controls.Border
    Friend WithEvents grid_main As Global.System.Windows.Controls.Grid
    Friend WithEvents Button5 As Global.System.Windows.Controls.Button
    Friend WithEvents Border1 As Global.System.Windows.Controls.Border
    Friend WithEvents TextBlock1 As Global.System.Windows.Controls.TextBlock
    Friend WithEvents Public_FlowRecordDataGrid As Global.System.Windows.Controls.DataGrid
    Friend WithEvents abc As Global.System.Windows.Controls.DataGridTemplateColumn
    Friend WithEvents ApprovalIDColumn As Global.System.Windows.Controls.DataGridTextColumn
    Friend WithEvents ItemIDColumn As Global.System.Windows.Controls.DataGridTextColumn
    Friend WithEvents UnitIDColumn As Global.System.Windows.Controls.DataGridTextColumn
    Friend WithEvents BusinessTypeColumn As Global.System.Windows.Controls.DataGridTextColumn
    Friend WithEvents BusinessSubTypeColumn As Global.System.Windows.Controls.DataGridTextColumn
    Friend WithEvents BusinessSubType1Column As Global.System.Windows.Controls.DataGridTextColumn
    Friend WithEvents ItemStagesColumn As Global.System.Windows.Controls.DataGridTextColumn
    Friend WithEvents FlowNameColumn As Global.System.Windows.Controls.DataGridTextColumn
    Friend WithEvents CurrentStatusColumn As Global.System.Windows.Controls.DataGridTextColumn
    Friend WithEvents CurrentStatusTagColumn As Global.System.Windows.Controls.DataGridTextColumn
    Friend WithEvents NextStatusColumn As Global.System.Windows.Controls.DataGridTextColumn
    Friend WithEvents FlowSourceColumn As Global.System.Windows.Controls.DataGridTextColumn
    Friend WithEvents IsProcessColumn As Global.System.Windows.Controls.DataGridTextColumn
    Friend WithEvents _OperatorColumn As Global.System.Windows.Controls.DataGridTextColumn
    Friend WithEvents OperationContentColumn As Global.System.Windows.Controls.DataGridTextColumn
    Friend WithEvents StartTimeColumn As Global.System.Windows.Controls.DataGridTextColumn
    Friend WithEvents TimeLimitColumn As Global.System.Windows.Controls.DataGridTextColumn
    Friend WithEvents DelayLimitColumn As Global.System.Windows.Controls.DataGridTextColumn
    Friend WithEvents RemainingProgressColumn As Global.System.Windows.Controls.DataGridTemplateColumn
    Friend WithEvents StopTimeColumn As Global.System.Windows.Controls.DataGridTextColumn
    Friend WithEvents SubmitTimeColumn As Global.System.Windows.Controls.DataGridTextColumn
    Friend WithEvents ApprovalOpinionColumn As Global.System.Windows.Controls.DataGridTextColumn
    Friend WithEvents ManagerColumn As Global.System.Windows.Controls.DataGridTextColumn
    Friend WithEvents NotesColumn As Global.System.Windows.Controls.DataGridTextColumn
    Friend WithEvents ComputerColumn As Global.System.Windows.Controls.DataGridTextColumn
    Friend WithEvents ReportNumberColumn As Global.System.Windows.Controls.DataGridTextColumn
    Friend WithEvents TextBox_LiShiYiJian As Global.System.Windows.Controls.TextBox
    Friend WithEvents Label3 As Global.System.Windows.Controls.Label
    Friend WithEvents Button_Submit As Global.System.Windows.Controls.Button
    Friend WithEvents Button_CLOSE As Global.System.Windows.Controls.Button
    Friend WithEvents TextBox_YiJian As Global.System.Windows.Controls.TextBox
    Friend WithEvents Label1 As Global.System.Windows.Controls.Label
    Friend WithEvents WrapPanel1 As Global.System.Windows.Controls.WrapPanel
    Friend WithEvents RadioButton_OK As Global.System.Windows.Controls.RadioButton
    Friend WithEvents ComboBox_SPYJ As Global.System.Windows.Controls.ComboBox
    Friend WithEvents Label_Handler As Global.System.Windows.Controls.Label
    Friend WithEvents TextBox_handler As Global.System.Windows.Controls.TextBox
    Friend WithEvents ComboBox_Handler As Global.System.Windows.Controls.ComboBox
    Friend WithEvents RadioButton_NO As Global.System.Windows.Controls.RadioButton
    Friend WithEvents Label_Return As Global.System.Windows.Controls.Label
    Friend WithEvents Label_Returnf As Global.System.Windows.Controls.Label
    Friend WithEvents Label_Return1 As Global.System.Windows.Controls.Label
    Friend WithEvents Label_Returnn As Global.System.Windows.Controls.Label
    Friend WithEvents Label2 As Global.System.Windows.Controls.Label
    Friend WithEvents ComboBox_EmergencyDegree As Global.System.Windows.Controls.ComboBox
    Friend WithEvents CheckBox_official_seal As Global.System.Windows.Controls.CheckBox
    Friend WithEvents ComboBox_official_seal As Global.System.Windows.Controls.ComboBox
    Friend WithEvents Label4 As Global.System.Windows.Controls.Label
    Friend WithEvents Image1 As Global.System.Windows.Controls.Image

    Private _contentLoaded As Boolean

    '''<summary>
    '''InitializeComponent
    '''</summary>
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("PresentationBuildTasks", "4.0.0.0")> _
    Public Sub InitializeComponent() Implements Global.System.Windows.Markup.IComponentConnector.InitializeComponent
        If _contentLoaded Then
            Return
        End If
        _contentLoaded = True
        Dim resourceLocater As System.Uri = New System.Uri("/FLGL_DBMS2014;component/windows/window_approvalflow.xaml", System.UriKind.Relative)

        System.Windows.Application.LoadComponent(Me, resourceLocater)

    End Sub

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("PresentationBuildTasks", "4.0.0.0"), _
     Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Never)> _
    Public Sub Connect(ByVal connectionId As Integer, ByVal target As Object) Implements Global.System.Windows.Markup.IComponentConnector.Connect
        If (connectionId = 1) Then
            Me.Border_Main = CType(target, Global.System.Windows.Controls.Border)
            Return
        End If
        If (connectionId = 2) Then
            Me.grid_main = CType(target, Global.System.Windows.Controls.Grid)
            Return
        End If
        If (connectionId = 3) Then
            Me.Button5 = CType(target, Global.System.Windows.Controls.Button)
            Return
        End If
        If (connectionId = 4) Then
            Me.Border1 = CType(target, Global.System.Windows.Controls.Border)
            Return
        End If
        If (connectionId = 5) Then
            Me.TextBlock1 = CType(target, Global.System.Windows.Controls.TextBlock)
            Return
        End If
        If (connectionId = 6) Then
            Me.Public_FlowRecordDataGrid = CType(target, Global.System.Windows.Controls.DataGrid)
            Return
        End If
        If (connectionId = 7) Then
            Me.abc = CType(target, Global.System.Windows.Controls.DataGridTemplateColumn)
            Return
        End If
        If (connectionId = 8) Then
            Me.ApprovalIDColumn = CType(target, Global.System.Windows.Controls.DataGridTextColumn)
            Return
        End If
        If (connectionId = 9) Then
            Me.ItemIDColumn = CType(target, Global.System.Windows.Controls.DataGridTextColumn)
            Return
        End If
        If (connectionId = 10) Then
            Me.UnitIDColumn = CType(target, Global.System.Windows.Controls.DataGridTextColumn)
            Return
        End If
        If (connectionId = 11) Then
            Me.BusinessTypeColumn = CType(target, Global.System.Windows.Controls.DataGridTextColumn)
            Return
        End If
        If (connectionId = 12) Then
            Me.BusinessSubTypeColumn = CType(target, Global.System.Windows.Controls.DataGridTextColumn)
            Return
        End If
        If (connectionId = 13) Then
            Me.BusinessSubType1Column = CType(target, Global.System.Windows.Controls.DataGridTextColumn)
            Return
        End If
        If (connectionId = 14) Then
            Me.ItemStagesColumn = CType(target, Global.System.Windows.Controls.DataGridTextColumn)
            Return
        End If
        If (connectionId = 15) Then
            Me.FlowNameColumn = CType(target, Global.System.Windows.Controls.DataGridTextColumn)
            Return
        End If
        If (connectionId = 16) Then
            Me.CurrentStatusColumn = CType(target, Global.System.Windows.Controls.DataGridTextColumn)
            Return
        End If
        If (connectionId = 17) Then
            Me.CurrentStatusTagColumn = CType(target, Global.System.Windows.Controls.DataGridTextColumn)
            Return
        End If
        If (connectionId = 18) Then
            Me.NextStatusColumn = CType(target, Global.System.Windows.Controls.DataGridTextColumn)
            Return
        End If
        If (connectionId = 19) Then
            Me.FlowSourceColumn = CType(target, Global.System.Windows.Controls.DataGridTextColumn)
            Return
        End If
        If (connectionId = 20) Then
            Me.IsProcessColumn = CType(target, Global.System.Windows.Controls.DataGridTextColumn)
            Return
        End If
        If (connectionId = 21) Then
            Me._OperatorColumn = CType(target, Global.System.Windows.Controls.DataGridTextColumn)
            Return
        End If
        If (connectionId = 22) Then
            Me.OperationContentColumn = CType(target, Global.System.Windows.Controls.DataGridTextColumn)
            Return
        End If
        If (connectionId = 23) Then
            Me.StartTimeColumn = CType(target, Global.System.Windows.Controls.DataGridTextColumn)
            Return
        End If
        If (connectionId = 24) Then
            Me.TimeLimitColumn = CType(target, Global.System.Windows.Controls.DataGridTextColumn)
            Return
        End If
        If (connectionId = 25) Then
            Me.DelayLimitColumn = CType(target, Global.System.Windows.Controls.DataGridTextColumn)
            Return
        End If
        If (connectionId = 26) Then
            Me.RemainingProgressColumn = CType(target, Global.System.Windows.Controls.DataGridTemplateColumn)
            Return
        End If
        If (connectionId = 27) Then
            Me.StopTimeColumn = CType(target, Global.System.Windows.Controls.DataGridTextColumn)
            Return
        End If
        If (connectionId = 28) Then
            Me.SubmitTimeColumn = CType(target, Global.System.Windows.Controls.DataGridTextColumn)
            Return
        End If
        If (connectionId = 29) Then
            Me.ApprovalOpinionColumn = CType(target, Global.System.Windows.Controls.DataGridTextColumn)
            Return
        End If
        If (connectionId = 30) Then
            Me.ManagerColumn = CType(target, Global.System.Windows.Controls.DataGridTextColumn)
            Return
        End If
        If (connectionId = 31) Then
            Me.NotesColumn = CType(target, Global.System.Windows.Controls.DataGridTextColumn)
            Return
        End If
        If (connectionId = 32) Then
            Me.ComputerColumn = CType(target, Global.System.Windows.Controls.DataGridTextColumn)
            Return
        End If
        If (connectionId = 33) Then
            Me.ReportNumberColumn = CType(target, Global.System.Windows.Controls.DataGridTextColumn)
            Return
        End If
        If (connectionId = 34) Then
            Me.TextBox_LiShiYiJian = CType(target, Global.System.Windows.Controls.TextBox)
            Return
        End If
        If (connectionId = 35) Then
            Me.Label3 = CType(target, Global.System.Windows.Controls.Label)
            Return
        End If
        If (connectionId = 36) Then
            Me.Button_Submit = CType(target, Global.System.Windows.Controls.Button)
            Return
        End If
        If (connectionId = 37) Then
            Me.Button_CLOSE = CType(target, Global.System.Windows.Controls.Button)
            Return
        End If
        If (connectionId = 38) Then
            Me.TextBox_YiJian = CType(target, Global.System.Windows.Controls.TextBox)
            Return
        End If
        If (connectionId = 39) Then
            Me.Label1 = CType(target, Global.System.Windows.Controls.Label)
            Return
        End If
        If (connectionId = 40) Then
            Me.WrapPanel1 = CType(target, Global.System.Windows.Controls.WrapPanel)
            Return
        End If
        If (connectionId = 41) Then
            Me.RadioButton_OK = CType(target, Global.System.Windows.Controls.RadioButton)
            Return
        End If
        If (connectionId = 42) Then
            Me.ComboBox_SPYJ = CType(target, Global.System.Windows.Controls.ComboBox)
            Return
        End If
        If (connectionId = 43) Then
            Me.Label_Handler = CType(target, Global.System.Windows.Controls.Label)
            Return
        End If
        If (connectionId = 44) Then
            Me.TextBox_handler = CType(target, Global.System.Windows.Controls.TextBox)
            Return
        End If
        If (connectionId = 45) Then
            Me.ComboBox_Handler = CType(target, Global.System.Windows.Controls.ComboBox)
            Return
        End If
        If (connectionId = 46) Then
            Me.RadioButton_NO = CType(target, Global.System.Windows.Controls.RadioButton)
            Return
        End If
        If (connectionId = 47) Then
            Me.Label_Return = CType(target, Global.System.Windows.Controls.Label)
            Return
        End If
        If (connectionId = 48) Then
            Me.Label_Returnf = CType(target, Global.System.Windows.Controls.Label)
            Return
        End If
        If (connectionId = 49) Then
            Me.Label_Return1 = CType(target, Global.System.Windows.Controls.Label)
            Return
        End If
        If (connectionId = 50) Then
            Me.Label_Returnn = CType(target, Global.System.Windows.Controls.Label)
            Return
        End If
        If (connectionId = 51) Then
            Me.Label2 = CType(target, Global.System.Windows.Controls.Label)
            Return
        End If
        If (connectionId = 52) Then
            Me.ComboBox_EmergencyDegree = CType(target, Global.System.Windows.Controls.ComboBox)
            Return
        End If
        If (connectionId = 53) Then
            Me.CheckBox_official_seal = CType(target, Global.System.Windows.Controls.CheckBox)
            Return
        End If
        If (connectionId = 54) Then
            Me.ComboBox_official_seal = CType(target, Global.System.Windows.Controls.ComboBox)
            Return
        End If
        If (connectionId = 55) Then
            Me.Label4 = CType(target, Global.System.Windows.Controls.Label)
            Return
        End If
        If (connectionId = 56) Then
            Me.Image1 = CType(target, Global.System.Windows.Controls.Image)
            Return
        End If
        Me._contentLoaded = True
    End Sub
End Class
