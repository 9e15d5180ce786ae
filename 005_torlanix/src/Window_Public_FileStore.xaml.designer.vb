<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class Window_Public_FileStore
    Inherits System.Windows.Window
    Implements System.Windows.Markup.IComponentConnector

    Friend WithEvents Border_Main As Global.System.Windows.Controls.Border
    Friend WithEvents Grid_Main As Global.System.Windows.Controls.Grid
    Friend WithEvents TabControl1 As Global.System.Windows.Controls.TabControl
    Friend WithEvents TabItem1 As Global.System.Windows.Controls.TabItem
    Friend WithEvents Grid_CAD As Global.System.Windows.Controls.Grid
    Friend WithEvents FLDQJC_ImageDataGrid As Global.System.Windows.Controls.DataGrid
    Friend WithEvents SerialNumberColumn As Global.System.Windows.Controls.DataGridTextColumn
    Friend WithEvents FileNameColumn As Global.System.Windows.Controls.DataGridTextColumn
    Friend WithEvents WrapPanel4 As Global.System.Windows.Controls.WrapPanel
    Friend WithEvents button_CAD_New As Global.System.Windows.Controls.Button
    Friend WithEvents TextBox_FileName As Global.System.Windows.Controls.TextBox
    Friend WithEvents Button_CAD_Add As Global.System.Windows.Controls.Button
    Friend WithEvents button_CAD_Edit As Global.System.Windows.Controls.Button
    Friend WithEvents Button_CAD_Open As Global.System.Windows.Controls.Button
    Friend WithEvents button_CAD_Delete As Global.System.Windows.Controls.Button
    Friend WithEvents TextBox_ImageID As Global.System.Windows.Controls.TextBox
    Friend WithEvents Button_CAD_Close As Global.System.Windows.Controls.Button
    Friend WithEvents TabItem2 As Global.System.Windows.Controls.TabItem
    Friend WithEvents Grid1 As Global.System.Windows.Controls.Grid
    Friend WithEvents Border1 As Global.System.Windows.Controls.Border
    Friend WithEvents ScrollViewer2 As Global.System.Windows.Controls.ScrollViewer
    Friend WithEvents Image_ReportType As Global.System.Windows.Controls.Image
    Friend WithEvents WrapPanel2 As Global.System.Windows.Controls.WrapPanel
    Friend WithEvents button_Image_Add As Global.System.Windows.Controls.Button
    Friend WithEvents Button_Image_Update As Global.System.Windows.Controls.Button
    Friend WithEvents Button_Image_Delete As Global.System.Windows.Controls.Button
    Friend WithEvents TextBox1 As Global.System.Windows.Controls.TextBox
    Friend WithEvents button_UP As Global.System.Windows.Controls.Button
    Friend WithEvents button_Down As Global.System.Windows.Controls.Button
    Friend WithEvents Button_Image_Close As Global.System.Windows.Controls.Button
    Friend WithEvents FLDQJC_ImageDataGrid1 As Global.System.Windows.Controls.DataGrid
    Friend WithEvents SerialNumberColumn1 As Global.System.Windows.Controls.DataGridTextColumn
    Friend WithEvents FileNameColumn1 As Global.System.Windows.Controls.DataGridTextColumn
    Friend WithEvents TabItem3 As Global.System.Windows.Controls.TabItem
    Friend WithEvents Grid2 As Global.System.Windows.Controls.Grid
    Friend WithEvents Border2 As Global.System.Windows.Controls.Border
    Friend WithEvents ScrollViewer1 As Global.System.Windows.Controls.ScrollViewer
    Friend WithEvents Notes_ReportType As Global.System.Windows.Controls.Image
    Friend WithEvents WrapPanel1 As Global.System.Windows.Controls.WrapPanel
    Friend WithEvents button_notes_Add As Global.System.Windows.Controls.Button
    Friend WithEvents Button_notes_Delete As Global.System.Windows.Controls.Button
    Friend WithEvents TextBox2 As Global.System.Windows.Controls.TextBox
    Friend WithEvents button_notes_UP As Global.System.Windows.Controls.Button
    Friend WithEvents button_notes_Down As Global.System.Windows.Controls.Button
    Friend WithEvents Button_Import As Global.System.Windows.Controls.Button
    Friend WithEvents Button_notes_Update As Global.System.Windows.Controls.Button
    Friend WithEvents Button_notes_Close As Global.System.Windows.Controls.Button
    Friend WithEvents Button_notes_p As Global.System.Windows.Controls.Button
    Friend WithEvents FLDQJC_notesDataGrid As Global.System.Windows.Controls.DataGrid
    Friend WithEvents DataGridTextColumn1 As Global.System.Windows.Controls.DataGridTextColumn
    Friend WithEvents DataGridTextColumn2 As Global.System.Windows.Controls.DataGridTextColumn
    Friend WithEvents DataGridTextColumn5 As Global.System.Windows.Controls.DataGridTextColumn
    Friend WithEvents TabItem4 As Global.System.Windows.Controls.TabItem
    Friend WithEvents Grid3 As Global.System.Windows.Controls.Grid
    Friend WithEvents FLSJPJ_DataGrid As Global.System.Windows.Controls.DataGrid
    Friend WithEvents DataGridTextColumn3 As Global.System.Windows.Controls.DataGridTextColumn
    Friend WithEvents DataGridTextColumn4 As Global.System.Windows.Controls.DataGridTextColumn
    Friend WithEvents Border3 As Global.System.Windows.Controls.Border
    Friend WithEvents Image_SJSH_ReportType As Global.System.Windows.Controls.Image
    Friend WithEvents WrapPanel3 As Global.System.Windows.Controls.WrapPanel
    Friend WithEvents Button_SJPJ_Add As Global.System.Windows.Controls.Button
    Friend WithEvents Button_SJPJ_Update As Global.System.Windows.Controls.Button
    Friend WithEvents Button_SJPJ_Delete As Global.System.Windows.Controls.Button
    Friend WithEvents TextBox3 As Global.System.Windows.Controls.TextBox
    Friend WithEvents Button_SJPJ_UP As Global.System.Windows.Controls.Button
    Friend WithEvents Button_SJPJ_Down As Global.System.Windows.Controls.Button
    Friend WithEvents Button_SJPJ_Close As Global.System.Windows.Controls.Button
    Friend WithEvents Tabitem5 As Global.System.Windows.Controls.TabItem
    Friend WithEvents Grid4 As Global.System.Windows.Controls.Grid
    Friend WithEvents WrapPanel5 As Global.System.Windows.Controls.WrapPanel
    Friend WithEvents Button1 As Global.System.Windows.Controls.Button
    Friend WithEvents Button2 As Global.System.Windows.Controls.Button
    Friend WithEvents Button3 As Global.System.Windows.Controls.Button
    Friend WithEvents TextBox4 As Global.System.Windows.Controls.TextBox
    Friend WithEvents TextControl_record As Global.TXTextControl.WPF.TextControl
    Friend WithEvents Tabitem6 As Global.System.Windows.Controls.TabItem
    Friend WithEvents Border4 As Global.System.Windows.Controls.Border
    Friend WithEvents Label_ReportTitle As Global.System.Windows.Controls.Label

    Private _contentLoaded As Boolean

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("PresentationBuildTasks", "4.0.0.0")>  _
    Public Sub InitializeComponent() Implements System.Windows.Markup.IComponentConnector.InitializeComponent
        If _contentLoaded Then
            Return
        End If
        _contentLoaded = true
        Dim resourceLocater As System.Uri = New System.Uri("/FLGL_DBMS2014;component/windows/window_public_filestore.xaml", System.UriKind.Relative)

        System.Windows.Application.LoadComponent(Me, resourceLocater)

    End Sub

    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.CodeDom.Compiler.GeneratedCodeAttribute("PresentationBuildTasks", "4.0.0.0"),  _
     Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Never)>  _
    Sub System_Windows_Markup_IComponentConnector_Connect(ByVal connectionId As Integer, ByVal target As Object) Implements System.Windows.Markup.IComponentConnector.Connect
        If (connectionId = 1) Then
            Me.Border_Main = CType(target,System.Windows.Controls.Border)
            Return
        End If
        If (connectionId = 2) Then
            Me.Grid_Main = CType(target,System.Windows.Controls.Grid)
            Return
        End If
        If (connectionId = 3) Then
            Me.TabControl1 = CType(target,System.Windows.Controls.TabControl)
            Return
        End If
        If (connectionId = 4) Then
            Me.TabItem1 = CType(target,System.Windows.Controls.TabItem)
            Return
        End If
        If (connectionId = 5) Then
            Me.Grid_CAD = CType(target,System.Windows.Controls.Grid)
            Return
        End If
        If (connectionId = 6) Then
            Me.FLDQJC_ImageDataGrid = CType(target,System.Windows.Controls.DataGrid)
            Return
        End If
        If (connectionId = 7) Then
            Me.SerialNumberColumn = CType(target,System.Windows.Controls.DataGridTextColumn)
            Return
        End If
        If (connectionId = 8) Then
            Me.FileNameColumn = CType(target,System.Windows.Controls.DataGridTextColumn)
            Return
        End If
        If (connectionId = 9) Then
            Me.WrapPanel4 = CType(target,System.Windows.Controls.WrapPanel)
            Return
        End If
        If (connectionId = 10) Then
            Me.button_CAD_New = CType(target,System.Windows.Controls.Button)
            Return
        End If
        If (connectionId = 11) Then
            Me.TextBox_FileName = CType(target,System.Windows.Controls.TextBox)
            Return
        End If
        If (connectionId = 12) Then
            Me.Button_CAD_Add = CType(target,System.Windows.Controls.Button)
            Return
        End If
        If (connectionId = 13) Then
            Me.button_CAD_Edit = CType(target,System.Windows.Controls.Button)
            Return
        End If
        If (connectionId = 14) Then
            Me.Button_CAD_Open = CType(target,System.Windows.Controls.Button)
            Return
        End If
        If (connectionId = 15) Then
            Me.button_CAD_Delete = CType(target,System.Windows.Controls.Button)
            Return
        End If
        If (connectionId = 16) Then
            Me.TextBox_ImageID = CType(target,System.Windows.Controls.TextBox)
            Return
        End If
        If (connectionId = 17) Then
            Me.Button_CAD_Close = CType(target,System.Windows.Controls.Button)
            Return
        End If
        If (connectionId = 18) Then
            Me.TabItem2 = CType(target,System.Windows.Controls.TabItem)
            Return
        End If
        If (connectionId = 19) Then
            Me.Grid1 = CType(target,System.Windows.Controls.Grid)
            Return
        End If
        If (connectionId = 20) Then
            Me.Border1 = CType(target,System.Windows.Controls.Border)
            Return
        End If
        If (connectionId = 21) Then
            Me.ScrollViewer2 = CType(target,System.Windows.Controls.ScrollViewer)
            Return
        End If
        If (connectionId = 22) Then
            Me.Image_ReportType = CType(target,System.Windows.Controls.Image)
            Return
        End If
        If (connectionId = 23) Then
            Me.WrapPanel2 = CType(target,System.Windows.Controls.WrapPanel)
            Return
        End If
        If (connectionId = 24) Then
            Me.button_Image_Add = CType(target,System.Windows.Controls.Button)
            Return
        End If
        If (connectionId = 25) Then
            Me.Button_Image_Update = CType(target,System.Windows.Controls.Button)
            Return
        End If
        If (connectionId = 26) Then
            Me.Button_Image_Delete = CType(target,System.Windows.Controls.Button)
            Return
        End If
        If (connectionId = 27) Then
            Me.TextBox1 = CType(target,System.Windows.Controls.TextBox)
            Return
        End If
        If (connectionId = 28) Then
            Me.button_UP = CType(target,System.Windows.Controls.Button)
            Return
        End If
        If (connectionId = 29) Then
            Me.button_Down = CType(target,System.Windows.Controls.Button)
            Return
        End If
        If (connectionId = 30) Then
            Me.Button_Image_Close = CType(target,System.Windows.Controls.Button)
            Return
        End If
        If (connectionId = 31) Then
            Me.FLDQJC_ImageDataGrid1 = CType(target,System.Windows.Controls.DataGrid)
            Return
        End If
        If (connectionId = 32) Then
            Me.SerialNumberColumn1 = CType(target,System.Windows.Controls.DataGridTextColumn)
            Return
        End If
        If (connectionId = 33) Then
            Me.FileNameColumn1 = CType(target,System.Windows.Controls.DataGridTextColumn)
            Return
        End If
        If (connectionId = 34) Then
            Me.TabItem3 = CType(target,System.Windows.Controls.TabItem)
            Return
        End If
        If (connectionId = 35) Then
            Me.Grid2 = CType(target,System.Windows.Controls.Grid)
            Return
        End If
        If (connectionId = 36) Then
            Me.Border2 = CType(target,System.Windows.Controls.Border)
            Return
        End If
        If (connectionId = 37) Then
            Me.ScrollViewer1 = CType(target,System.Windows.Controls.ScrollViewer)
            Return
        End If
        If (connectionId = 38) Then
            Me.Notes_ReportType = CType(target,System.Windows.Controls.Image)
            Return
        End If
        If (connectionId = 39) Then
            Me.WrapPanel1 = CType(target,System.Windows.Controls.WrapPanel)
            Return
        End If
        If (connectionId = 40) Then
            Me.button_notes_Add = CType(target,System.Windows.Controls.Button)
            Return
        End If
        If (connectionId = 41) Then
            Me.Button_notes_Delete = CType(target,System.Windows.Controls.Button)
            Return
        End If
        If (connectionId = 42) Then
            Me.TextBox2 = CType(target,System.Windows.Controls.TextBox)
            Return
        End If
        If (connectionId = 43) Then
            Me.button_notes_UP = CType(target,System.Windows.Controls.Button)
            Return
        End If
        If (connectionId = 44) Then
            Me.button_notes_Down = CType(target,System.Windows.Controls.Button)
            Return
        End If
        If (connectionId = 45) Then
            Me.Button_Import = CType(target,System.Windows.Controls.Button)
            Return
        End If
        If (connectionId = 46) Then
            Me.Button_notes_Update = CType(target,System.Windows.Controls.Button)
            Return
        End If
        If (connectionId = 47) Then
            Me.Button_notes_Close = CType(target,System.Windows.Controls.Button)
            Return
        End If
        If (connectionId = 48) Then
            Me.Button_notes_p = CType(target,System.Windows.Controls.Button)
            Return
        End If
        If (connectionId = 49) Then
            Me.FLDQJC_notesDataGrid = CType(target,System.Windows.Controls.DataGrid)
            Return
        End If
        If (connectionId = 50) Then
            Me.DataGridTextColumn1 = CType(target,System.Windows.Controls.DataGridTextColumn)
            Return
        End If
        If (connectionId = 51) Then
            Me.DataGridTextColumn2 = CType(target,System.Windows.Controls.DataGridTextColumn)
            Return
        End If
        If (connectionId = 52) Then
            Me.DataGridTextColumn5 = CType(target,System.Windows.Controls.DataGridTextColumn)
            Return
        End If
        If (connectionId = 53) Then
            Me.TabItem4 = CType(target,System.Windows.Controls.TabItem)
            Return
        End If
        If (connectionId = 54) Then
            Me.Grid3 = CType(target,System.Windows.Controls.Grid)
            Return
        End If
        If (connectionId = 55) Then
            Me.FLSJPJ_DataGrid = CType(target,System.Windows.Controls.DataGrid)
            Return
        End If
        If (connectionId = 56) Then
            Me.DataGridTextColumn3 = CType(target,System.Windows.Controls.DataGridTextColumn)
            Return
        End If
        If (connectionId = 57) Then
            Me.DataGridTextColumn4 = CType(target,System.Windows.Controls.DataGridTextColumn)
            Return
        End If
        If (connectionId = 58) Then
            Me.Border3 = CType(target,System.Windows.Controls.Border)
            Return
        End If
        If (connectionId = 59) Then
            Me.Image_SJSH_ReportType = CType(target,System.Windows.Controls.Image)
            Return
        End If
        If (connectionId = 60) Then
            Me.WrapPanel3 = CType(target,System.Windows.Controls.WrapPanel)
            Return
        End If
        If (connectionId = 61) Then
            Me.Button_SJPJ_Add = CType(target,System.Windows.Controls.Button)
            Return
        End If
        If (connectionId = 62) Then
            Me.Button_SJPJ_Update = CType(target,System.Windows.Controls.Button)
            Return
        End If
        If (connectionId = 63) Then
            Me.Button_SJPJ_Delete = CType(target,System.Windows.Controls.Button)
            Return
        End If
        If (connectionId = 64) Then
            Me.TextBox3 = CType(target,System.Windows.Controls.TextBox)
            Return
        End If
        If (connectionId = 65) Then
            Me.Button_SJPJ_UP = CType(target,System.Windows.Controls.Button)
            Return
        End If
        If (connectionId = 66) Then
            Me.Button_SJPJ_Down = CType(target,System.Windows.Controls.Button)
            Return
        End If
        If (connectionId = 67) Then
            Me.Button_SJPJ_Close = CType(target,System.Windows.Controls.Button)
            Return
        End If
        If (connectionId = 68) Then
            Me.Tabitem5 = CType(target,System.Windows.Controls.TabItem)
            Return
        End If
        If (connectionId = 69) Then
            Me.Grid4 = CType(target,System.Windows.Controls.Grid)
            Return
        End If
        If (connectionId = 70) Then
            Me.WrapPanel5 = CType(target,System.Windows.Controls.WrapPanel)
            Return
        End If
        If (connectionId = 71) Then
            Me.Button1 = CType(target,System.Windows.Controls.Button)
            Return
        End If
        If (connectionId = 72) Then
            Me.Button2 = CType(target,System.Windows.Controls.Button)
            Return
        End If
        If (connectionId = 73) Then
            Me.Button3 = CType(target,System.Windows.Controls.Button)
            Return
        End If
        If (connectionId = 74) Then
            Me.TextBox4 = CType(target,System.Windows.Controls.TextBox)
            Return
        End If
        If (connectionId = 75) Then
            Me.TextControl_record = CType(target,Global.TXTextControl.WPF.TextControl)
            Return
        End If
        If (connectionId = 76) Then
            Me.Tabitem6 = CType(target,System.Windows.Controls.TabItem)
            Return
        End If
        If (connectionId = 77) Then
            Me.Border4 = CType(target,System.Windows.Controls.Border)
            Return
        End If
        If (connectionId = 78) Then
            Me.Label_ReportTitle = CType(target,System.Windows.Controls.Label)
            Return
        End If
        Me._contentLoaded = true
    End Sub
End Class
