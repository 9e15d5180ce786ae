Partial Public Class Page_FLDQJC_ReportStatistics
    Inherits System.Windows.Controls.Page
    Implements System.Windows.Markup.IComponentConnector

    '''<summary>
    '''SPWTG 控件。
    '''</summary>
    Friend WithEvents SPWTG As Global.System.Windows.Controls.CheckBox

    '''<summary>
    '''DDSH 控件。
    '''</summary>
    Friend WithEvents DDSH As Global.System.Windows.Controls.CheckBox

    '''<summary>
    '''PZWTG 控件。
    '''</summary>
    Friend WithEvents PZWTG As Global.System.Windows.Controls.CheckBox

    '''<summary>
    '''DDPZ 控件。
    '''</summary>
    Friend WithEvents DDPZ As Global.System.Windows.Controls.CheckBox

    '''<summary>
    '''PZYW 控件。
    '''</summary>
    Friend WithEvents PZYW As Global.System.Windows.Controls.CheckBox

    '''<summary>
    '''DDDY 控件。
    '''</summary>
    Friend WithEvents DDDY As Global.System.Windows.Controls.CheckBox

    '''<summary>
    '''DYYW 控件。
    '''</summary>
    Friend WithEvents DYYW As Global.System.Windows.Controls.CheckBox

    '''<summary>
    '''DDGZ 控件。
    '''</summary>
    Friend WithEvents DDGZ As Global.System.Windows.Controls.CheckBox

    '''<summary>
    '''DDLQ 控件。
    '''</summary>
    Friend WithEvents DDLQ As Global.System.Windows.Controls.CheckBox

    '''<summary>
    '''YBJ 控件。
    '''</summary>
    Friend WithEvents YBJ As Global.System.Windows.Controls.CheckBox

    '''<summary>
    '''Label10 控件。
    '''</summary>
    Friend WithEvents Label10 As Global.System.Windows.Controls.Label

    '''<summary>
    '''ComboBox2 控件。
    '''</summary>
    Friend WithEvents ComboBox2 As Global.System.Windows.Controls.ComboBox

    '''<summary>
    '''Label9 控件。
    '''</summary>
    Friend WithEvents Label9 As Global.System.Windows.Controls.Label

    '''<summary>
    '''ComboBox3 控件。
    '''</summary>
    Friend WithEvents ComboBox3 As Global.System.Windows.Controls.ComboBox

    '''<summary>
    '''Label11 控件。
    '''</summary>
    Friend WithEvents Label11 As Global.System.Windows.Controls.Label

    '''<summary>
    '''CheckBox1 控件。
    '''</summary>
    Friend WithEvents CheckBox1 As Global.System.Windows.Controls.CheckBox

    '''<summary>
    '''CheckBox2 控件。
    '''</summary>
    Friend WithEvents CheckBox2 As Global.System.Windows.Controls.CheckBox

    '''<summary>
    '''Expander_检测统计 控件。
    '''</summary>
    Friend WithEvents Expander_检测统计 As Global.System.Windows.Controls.Expander

    '''<summary>
    '''WrapPanel32 控件。
    '''</summary>
    Friend WithEvents WrapPanel32 As Global.System.Windows.Controls.WrapPanel

    '''<summary>
    '''wrapPanel11 控件。
    '''</summary>
    Friend WithEvents wrapPanel11 As Global.System.Windows.Controls.WrapPanel

    '''<summary>
    '''RadioButton_Table 控件。
    '''</summary>
    Friend WithEvents RadioButton_Table As Global.System.Windows.Controls.RadioButton

    '''<summary>
    '''RadioButton_Histogram 控件。
    '''</summary>
    Friend WithEvents RadioButton_Histogram As Global.System.Windows.Controls.RadioButton

    '''<summary>
    '''WrapPanel40 控件。
    '''</summary>
    Friend WithEvents WrapPanel40 As Global.System.Windows.Controls.WrapPanel

    '''<summary>
    '''Button_检测统计 控件。
    '''</summary>
    Friend WithEvents Button_检测统计 As Global.System.Windows.Controls.Button

    '''<summary>
    '''Grid3 控件。
    '''</summary>
    Friend WithEvents Grid3 As Global.System.Windows.Controls.Grid

    '''<summary>
    '''windowsFormsHost1 控件。
    '''</summary>
    Friend WithEvents windowsFormsHost1 As Global.System.Windows.Forms.Integration.WindowsFormsHost

    '''<summary>
    '''ReportViewer 控件。
    '''</summary>
    Friend WithEvents ReportViewer As Global.Microsoft.Reporting.WinForms.ReportViewer

    '''<summary>
    '''WrapPanel4 控件。
    '''</summary>
    Friend WithEvents WrapPanel4 As Global.System.Windows.Controls.WrapPanel

    '''<summary>
    '''CheckBox3 控件。
    '''</summary>
    Friend WithEvents CheckBox3 As Global.System.Windows.Controls.CheckBox

    '''<summary>
    '''CheckBox4 控件。
    '''</summary>
    Friend WithEvents CheckBox4 As Global.System.Windows.Controls.CheckBox

    '''<summary>
    '''WrapPanel5 控件。
    '''</summary>
    Friend WithEvents WrapPanel5 As Global.System.Windows.Controls.WrapPanel

    '''<summary>
    '''Label12 控件。
    '''</summary>
    Friend WithEvents Label12 As Global.System.Windows.Controls.Label

    '''<summary>
    '''TextBox_Find1 控件。
    '''</summary>
    Friend WithEvents TextBox_Find1 As Global.System.Windows.Controls.TextBox

    '''<summary>
    '''DatePicker_Find1 控件。
    '''</summary>
    Friend WithEvents DatePicker_Find1 As Global.System.Windows.Controls.DatePicker

    '''<summary>
    '''Label13 控件。
    '''</summary>
    Friend WithEvents Label13 As Global.System.Windows.Controls.Label

    '''<summary>
    '''TextBox_Find2 控件。
    '''</summary>
    Friend WithEvents TextBox_Find2 As Global.System.Windows.Controls.TextBox

    '''<summary>
    '''DatePicker_Find2 控件。
    '''</summary>
    Friend WithEvents DatePicker_Find2 As Global.System.Windows.Controls.DatePicker

    '''<summary>
    '''WrapPanel12 控件。
    '''</summary>
    Friend WithEvents WrapPanel12 As Global.System.Windows.Controls.WrapPanel

    '''<summary>
    '''Label15 控件。
    '''</summary>
    Friend WithEvents Label15 As Global.System.Windows.Controls.Label

    '''<summary>
    '''ComboBox_Filter_3 控件。
    '''</summary>
    Friend WithEvents ComboBox_Filter_3 As Global.System.Windows.Controls.ComboBox

    '''<summary>
    '''WrapPanel13 控件。
    '''</summary>
    Friend WithEvents WrapPanel13 As Global.System.Windows.Controls.WrapPanel

    '''<summary>
    '''Label17 控件。
    '''</summary>
    Friend WithEvents Label17 As Global.System.Windows.Controls.Label

    '''<summary>
    '''ComboBox4 控件。
    '''</summary>
    Friend WithEvents ComboBox4 As Global.System.Windows.Controls.ComboBox

    '''<summary>
    '''Button7 控件。
    '''</summary>
    Friend WithEvents Button7 As Global.System.Windows.Controls.Button

    '''<summary>
    '''Button_Find1 控件。
    '''</summary>
    Friend WithEvents Button_Find1 As Global.System.Windows.Controls.Button

    '''<summary>
    '''C1FlexGrid1 控件。
    '''</summary>
    Friend WithEvents C1FlexGrid1 As Global.C1.WPF.FlexGrid.C1FlexGrid

    '''<summary>
    '''Grid4 控件。
    '''</summary>
    Friend WithEvents Grid4 As Global.System.Windows.Controls.Grid

    '''<summary>
    '''windowsFormsHost2 控件。
    '''</summary>
    Friend WithEvents windowsFormsHost2 As Global.System.Windows.Forms.Integration.WindowsFormsHost

    '''<summary>
    '''ReportViewer2 控件。
    '''</summary>
    Friend WithEvents ReportViewer2 As Global.Microsoft.Reporting.WinForms.ReportViewer

    ''' <summary>
    ''' Set before LoadComponent runs, so any later call to InitializeComponent returns at once
    ''' without loading the markup again, even if the first load threw part way through. Clearing or
    ''' moving this flag would let the page's element tree and the fields above be loaded a second
    ''' time on the same instance.
    ''' </summary>
    Private _contentLoaded As Boolean

    '''<summary>
    '''InitializeComponent
    '''</summary>
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("PresentationBuildTasks", "4.0.0.0")>  _
    Public Sub InitializeComponent() Implements System.Windows.Markup.IComponentConnector.InitializeComponent
        If _contentLoaded Then
            Return
        End If
        _contentLoaded = True
        Dim resourceLocater As System.Uri = New System.Uri("/FLGL_DBMS2014;component/windows/page_fldqjc_reportstatistics.xaml", System.UriKind.Relative)
        System.Windows.Application.LoadComponent(Me, resourceLocater)
    End Sub

    ''' <summary>
    ''' Builds a delegate of the requested type bound to this page, with the handler given only as a
    ''' method name in a string. The name is not checked at compile time, so renaming or changing
    ''' the signature of a handler method makes the binding fail only at run time, when this call is
    ''' made.
    ''' </summary>
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("PresentationBuildTasks", "4.0.0.0")>  _
    Friend Function _CreateDelegate(ByVal delegateType As System.Type, ByVal handler As String) As System.Delegate
        ' The named method is looked up on this instance, and the name match is case-sensitive.
        ' The method must be an instance method whose signature fits delegateType. If no such
        ' method exists, Delegate.CreateDelegate throws ArgumentException instead of returning
        ' Nothing.
        Return System.[Delegate].CreateDelegate(delegateType, Me, handler)
    End Function

End Class
