Partial Public Class MainWindow
    Inherits Microsoft.Windows.Controls.Ribbon.RibbonWindow
    Implements System.Windows.Markup.IComponentConnector
    
    Friend WithEvents rgiTextWrapSquare As Microsoft.Windows.Controls.Ribbon.RibbonGalleryItem
    
    Friend WithEvents rgiTextWrapBehind As Microsoft.Windows.Controls.Ribbon.RibbonGalleryItem
    
    Friend WithEvents rgiTextWrapInFrontOf As Microsoft.Windows.Controls.Ribbon.RibbonGalleryItem
    
    Friend WithEvents _rctgTblTools As Microsoft.Windows.Controls.Ribbon.RibbonContextualTabGroup
    
    Friend WithEvents _rctgObjTools As Microsoft.Windows.Controls.Ribbon.RibbonContextualTabGroup
    
    Friend WithEvents _rulerBarHor As TXTextControl.WPF.RulerBar
    
    Friend WithEvents _statusBar As TXTextControl.WPF.StatusBar
    
    Friend WithEvents _rulerBarVert As TXTextControl.WPF.RulerBar
    
    Friend WithEvents _textControl As TXTextControl.WPF.TextControl
    
    Private _contentLoaded As Boolean
    
    '''<summary>
    '''InitializeComponent
    '''</summary>
    <System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("PresentationBuildTasks", "4.0.0.0")>  _
    Public Sub InitializeComponent() Implements System.Windows.Markup.IComponentConnector.InitializeComponent
        If _contentLoaded Then
            Return
        End If
        _contentLoaded = true
        Dim resourceLocater As System.Uri = New System.Uri("/QUAVENO;component/windows/tx_text/mainwindow.xaml", System.UriKind.Relative)
        System.Windows.Application.LoadComponent(Me, resourceLocater)
    End Sub
End Class
