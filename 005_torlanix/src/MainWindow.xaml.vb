' Hosts a TX Text Control editor inside a ribbon window and links it to a database-driven data
' source for merge fields. It also stores a contract document in the Public_FileStore table, or
' builds a lightning bulletin from an exported map image. The constructor records the document
' type, the SQL flag and a message. Window_Loaded then either loads a stored contract or composes
' the bulletin, and Window_Closing writes an edited contract back before saving window settings.
' Merge-field handlers share _dbCon, the data-source connection that LoadDataSourceConfig
' replaces, and they rebuild their context menus each time the menus open.
Imports System.Reflection
Imports System.ComponentModel
Imports System.Globalization
Imports System.Drawing
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Input

Imports Microsoft.Win32
Imports System.Windows.Controls.Ribbon
Imports TorlaLia.SyncNavigator.ThirdPartyLib

Imports C1.WPF.FlexGrid

Imports TXTextControl
Imports TXTextControl.DocumentServer.Contents
Imports TXTextControl.DocumentServer.Fields
Imports TXTextControl.DocumentServer.PageSetup
Imports TXTextControl.DocumentServer.Saving

Imports System.Data.SqlClient
Imports System.Windows.Controls.Primitives


Partial Public Class MainWindow
    Inherits RibbonWindow

    ''' <summary>
    ''' Checks three conditions in order and stops at the first failure, showing its own message.
    ''' The conditions are a connection, a selected table, and at least one field or named object in
    ''' the document to merge into.
    ''' </summary>
    Private Function MergePossible() As Boolean
        If _dbCon Is Nothing Then
            MessageBox.Show(MsgNoDataSource, ProductName, MessageBoxButton.OK, MessageBoxImage.Information)
            Return False
        End If

        If _dbCon.SelectedTable Is Nothing Then
            MessageBox.Show(MsgNoTableSelected, ProductName, MessageBoxButton.OK, MessageBoxImage.Information)
            Return False
        End If

        If Not DocumentContainsFields() AndAlso Not DocumentContainsNamedObjects() Then
            MessageBox.Show(MsgNoFields, ProductName, MessageBoxButton.OK, MessageBoxImage.Information)
            Return False
        End If

        Return True
    End Function

    ''' <summary>
    ''' Returns True as soon as any child relation of the adapter's table points to a table whose
    ''' name is in mergeBlockTableNames. A missing adapter, or a table with no child relations,
    ''' gives False.
    ''' </summary>
    Private Function TableToBlockRelationExists(dataTableAdapter As DataTableAdapter, mergeBlockTableNames As List(Of String)) As Boolean
        If dataTableAdapter Is Nothing Then
            Return False
        End If

        For Each relation As DataRelation In dataTableAdapter.DataTable.ChildRelations
            If mergeBlockTableNames.Contains(relation.ChildTable.TableName) Then
                Return True
            End If
        Next

        Return False
    End Function

    ''' <summary>
    ''' Checks only the first menu item whose header text equals the selected table's name. Nothing
    ''' is checked when there is no connection or no selected table.
    ''' </summary>
    Private Sub SelectCurrentTableInTableAndViewGallery(items As ItemCollection)
        If _dbCon IsNot Nothing AndAlso _dbCon.SelectedTable IsNot Nothing Then
            For Each item As RibbonMenuItem In rmbSelectTable.Items
                If item.Header.ToString() = _dbCon.SelectedTable.Name Then
                    item.IsChecked = True
                    Exit For
                End If
            Next
        End If
    End Sub

    ''' <summary>
    ''' Serializes the current connection into a ReportDataSourceConfig and writes it to a
    ''' user-chosen .rdsc file. Any failure while building or saving is shown as a message and not
    ''' rethrown.
    ''' </summary>
    Private Sub SaveDataSourceConfig()
        If _dbCon Is Nothing Then
            MessageBox.Show(MsgNoDataSource, ProductName, MessageBoxButton.OK, MessageBoxImage.Information)
            Return
        End If

        Try
            Dim config As New ReportDataSourceConfig(_dbCon)

            Dim saveFileDialog As New SaveFileDialog
            saveFileDialog.Filter = "Report Data Source Configuration (*.rdsc)|*.rdsc"
            saveFileDialog.OverwritePrompt = True
            saveFileDialog.AddExtension = True

            If saveFileDialog.ShowDialog() = True Then
                config.Save(saveFileDialog.FileName)
            End If
        Catch exc As Exception
            MessageBox.Show(exc.Message, ProductName, MessageBoxButton.OK, MessageBoxImage.Information)
        End Try
    End Sub

    ''' <summary>
    ''' Replaces the current connection with one built from a .rdsc file.
    ''' </summary>
    Private Sub LoadDataSourceConfig()
        Dim openFileDialog As New OpenFileDialog
        openFileDialog.Filter = "Report Data Source Configuration (*.rdsc)|*.rdsc"
        openFileDialog.Multiselect = False
        openFileDialog.CheckFileExists = True

        If openFileDialog.ShowDialog() = True Then
            ' Data-source commands are disabled first and re-enabled only when the new connection
            ' reports IsConnected, so a failed load leaves them off.
            rmbSelectTable.IsEnabled = False
            rbtnEditDataRels.IsEnabled = False
            rtgbtnPreviewFields.IsEnabled = False
            rsbMergeFinish.IsEnabled = False

            Try
                Dim config As ReportDataSourceConfig = New ReportDataSourceConfig(openFileDialog.FileName)
                _dbCon = New DataProviderConnectionAdapter(config)

                If Not _dbCon.IsConnected Then
                    _dbCon = Nothing
                End If

                If _dbCon IsNot Nothing Then
                    rmbSelectTable.IsEnabled = True
                    rbtnEditDataRels.IsEnabled = True
                    rtgbtnPreviewFields.IsEnabled = True
                    rsbMergeFinish.IsEnabled = True
                End If

                ' The table list, merge-block list and field menu are rebuilt even when _dbCon is
                ' Nothing, so stale entries from a previous source are cleared.
                ListTablesAndViews()
                ListAvailableMergeBlocks()

                rsbInsertMergeField.Items.Clear()
                UpdateFieldValues()

                If _dbCon Is Nothing Then
                    Return
                End If

                MessageBox.Show("Report Data Source Configuration loaded successfully.", ProductName, MessageBoxButton.OK, MessageBoxImage.Information)
            Catch exc As Exception
                ' Any exception drops the connection entirely and leaves the data-source commands
                ' disabled.
                _dbCon = Nothing
                MessageBox.Show(exc.Message, ProductName, MessageBoxButton.OK, MessageBoxImage.Error)
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Gives a table cell the requested background, 100 units of left and right text distance, the
    ''' given top and bottom padding, and 30-unit white borders on all four sides.
    ''' </summary>
    Private Shared Sub PrettifyTableCell(cell As TableCell, colBG As Color, topBottomPadding As Integer)
        cell.CellFormat.BackColor = colBG
        cell.CellFormat.LeftTextDistance = 100
        cell.CellFormat.RightTextDistance = 100
        cell.CellFormat.TopTextDistance = topBottomPadding
        cell.CellFormat.BottomTextDistance = topBottomPadding
        cell.CellFormat.LeftBorderWidth = 30
        cell.CellFormat.TopBorderWidth = 30
        cell.CellFormat.RightBorderWidth = 30
        cell.CellFormat.BottomBorderWidth = 30
        cell.CellFormat.LeftBorderColor = Color.White
        cell.CellFormat.TopBorderColor = Color.White
        cell.CellFormat.RightBorderColor = Color.White
        cell.CellFormat.BottomBorderColor = Color.White
    End Sub


    ''' <summary>
    ''' The SQL connection and the data helper share one connection string, and both are used only
    ''' in the contract load and save paths.
    ''' </summary>
    Private conn As New SqlConnection(SYS_DBConnection.ConntionString_SQL)
    Friend _ParentWindow As FrameworkElement = Nothing
    Private cdo As New Class_DataOpt(SYS_DBConnection.ConntionString_SQL)
    ''' <summary>
    ''' The document type, SQL flag and message are stored before InitializeComponent, so later
    ''' handlers can branch on them.
    ''' </summary>
    Public Sub New(dtype As String, access_sql As Boolean, msg As String)

        DOC_TYPE = dtype
        AC_SQL = access_sql
        M_MSG = msg

        ' 此调用是设计器所必需的。
        InitializeComponent()

        ' 在 InitializeComponent() 调用之后添加任何初始化。
        Dim args As String() = Environment.GetCommandLineArgs()
        ' Command-line argument 0 is the executable itself, so args(1) is treated as a document
        ' path that should open when the window is created.
        _fileHandler = New FileHandler(Me, _textControl)
        _fileDragDropHandler = New FileDragDropHandler()

        ' On the first run only, the flow direction is taken from the current culture's reading
        ' order and saved, so a later user choice is not overwritten.
        If My.MySettings.Default.FirstRun Then
            My.MySettings.Default.FlowDirection = If(System.Globalization.CultureInfo.CurrentCulture.TextInfo.IsRightToLeft, System.Windows.FlowDirection.RightToLeft, System.Windows.FlowDirection.LeftToRight)
            My.MySettings.Default.FirstRun = False
            My.MySettings.Default.Save()
        End If

        Me.FlowDirection = My.MySettings.Default.FlowDirection

        If args.Length > 1 Then
            _fileHandler.DocumentFileName = args(1)
            LoadFileOnCreate = True
        End If

        Me.PopulateTableInsertMenuItem(10, 8, 15, 15, 2)
        ' Read after InitializeComponent because rgcInsertTable exists only once the XAML has been
        ' loaded.
        _strInsertTableGalleryCategory = rgcInsertTable.Header.ToString()
    End Sub

    Private m_LoadFileOnCreate As Boolean
    Public Property LoadFileOnCreate() As Boolean
        Get
            Return m_LoadFileOnCreate
        End Get
        Set
            m_LoadFileOnCreate = Value
        End Set
    End Property

    ''' <summary>
    ''' Set only by CheckStandardVersion, and becomes True when reading application fields throws.
    ''' </summary>
    Private m_IsStandardVersion As Boolean
    Public Property IsStandardVersion() As Boolean
        Get
            Return m_IsStandardVersion
        End Get
        Private Set
            m_IsStandardVersion = Value
        End Set
    End Property

    ''' <summary>
    ''' Prompts to save only when the document is dirty and the window was opened in SQL mode.
    ''' SaveAppSettings runs on every close, whether or not anything was saved.
    ''' </summary>
    Private Sub Window_Closing(sender As Object, e As CancelEventArgs)
        If _fileHandler.DocumentDirty And AC_SQL Then
            Select Case DOC_TYPE
                Case "项目档案管理-验收检测-合同"
                    If MsgBox("您已经修改了内容，要保存吗？", MsgBoxStyle.Question + MsgBoxStyle.YesNo, "提示") = MsgBoxResult.Yes Then
                        ' The document is saved in MS Word format into the_word, and those bytes
                        ' become the @DOC value.
                        the_word = New Byte(_textControl.Text.Length) {}
                        _textControl.Save(the_word, BinaryStreamType.MSWord)

                        Dim _str0 As String
                        Dim _str As String = Nothing
                        Dim _nn As Integer = 0
                        ' The row count comes back in _nn. One or more matching rows selects an
                        ' UPDATE of the stored contract, and zero rows selects an INSERT with a
                        ' new GUID as imagesid.
                        cdo.ExecuteSQL("select * from Public_FileStore where ItemID='" & DirectCast(_ParentWindow, Page_FLSJSH_YSJC_ProjectArchives).TextBox_ItemID.Text.Replace("'", "''") & "' and BusinessType='新建项目档案管理' and Businesssubtype='验收检测' and filetype='合同文件'", _str, _nn)
                        If _nn > 0 Then
                            _str0 = "UPDATE Public_FileStore SET DocumentFile = @DOC where Itemid=@ItemID and BusinessType='新建项目档案管理' and Businesssubtype='验收检测' and filetype='合同文件'"
                        Else
                            _str0 = "Insert into Public_FileStore(imagesid,Itemid,BusinessType,BusinessSubType,BusinessSubType1,DocumentFile,FileName,FileType) values('" & System.Guid.NewGuid().ToString() & "',@ItemID,'新建项目档案管理','验收检测','',@DOC,'数据流','合同文件')"
                        End If

                        Dim _sqlComm As New SqlCommand
                        _sqlComm.CommandType = CommandType.Text
                        _sqlComm.CommandText = _str0
                        _sqlComm.Connection = conn
                        ' @DOC is added first, so Parameters(0) refers to it, and it is typed as
                        ' Image for the binary document.
                        _sqlComm.Parameters.Add("@DOC", SqlDbType.Image)
                        _sqlComm.Parameters(0).Value = the_word
                        ' Both texts store the contract under the item's @ItemID, which Loaded selects by.
                        _sqlComm.Parameters.AddWithValue("@ItemID", DirectCast(_ParentWindow, Page_FLSJSH_YSJC_ProjectArchives).TextBox_ItemID.Text)
                        conn.Open()
                        _sqlComm.ExecuteNonQuery()
                        conn.Close()
                    End If
                Case "项目档案管理-设计评价-合同"
            End Select
        End If
        SaveAppSettings()
    End Sub

    ''' <summary>
    ''' Restores window geometry, checks the editor edition, and sets up recent files and the
    ''' highlight and direction toggles. It then fills the document either from the database or from
    ''' the map export.
    ''' </summary>
    Private Sub Window_Loaded(sender As Object, e As RoutedEventArgs)
        Try

            LoadAppSettings()

            CheckStandardVersion()

            _fileHandler.RecentDocsCategory = rgcRecentDocuments
            _fileHandler.InitRecentFiles()

            rtgbtnHighlightMergeFields.IsChecked = _bHighlightFields

            Select Case Me.FlowDirection
                Case System.Windows.FlowDirection.LeftToRight
                    rrbtnLeftToRight.IsChecked = True
                Case System.Windows.FlowDirection.RightToLeft
                    rrbtnRightToLeft.IsChecked = True
            End Select

            ' Handlers are attached after the radio button is set from the current direction, so
            ' that initial selection does not trigger DirectionRadioButton_Checked.
            AddHandler rrbtnLeftToRight.Checked, AddressOf DirectionRadioButton_Checked
            AddHandler rrbtnRightToLeft.Checked, AddressOf DirectionRadioButton_Checked

            Title = ProductName

            _textControl.Focus()

            ' In SQL mode the stored contract is loaded and the method exits early, so the map
            ' bulletin below is built only when AC_SQL is False.
            If AC_SQL Then
                Select Case DOC_TYPE
                    Case "项目档案管理-验收检测-合同"
                        conn.Open()
                        Dim cmd As New SqlCommand
                        cmd.Connection = conn
                        cmd.CommandText = "select DocumentFile from Public_FileStore where ItemID=@ItemID and BusinessType='新建项目档案管理' and Businesssubtype='验收检测' and filetype='合同文件'"
                        cmd.Parameters.AddWithValue("@ItemID", DirectCast(_ParentWindow, Page_FLSJSH_YSJC_ProjectArchives).TextBox_ItemID.Text)
                        Dim reader As SqlDataReader = cmd.ExecuteReader()
                        Dim the_word As Byte() = Nothing
                        ' Only the first matching row's DocumentFile is loaded. When no row
                        ' matches, a "no contract file" message is shown and the editor stays
                        ' empty.
                        If reader.Read() Then
                            the_word = DirectCast(reader(0), Byte())
                            reader.Close()
                            _textControl.Load(the_word, BinaryStreamType.MSWord)
                        Else
                            MsgBox("没有合同文件！", MsgBoxStyle.Information + MsgBoxStyle.OkOnly, "提示")
                        End If
                        conn.Close()
                    Case ""
                End Select
                Exit Sub
            End If

            Dim _map As MapInfo.Mapping.Map
            Dim export As MapInfo.Mapping.MapExport

            ' The main window's map is cloned and exported at its current pixel size as an
            ' enhanced metafile, both to the clipboard and to ExportImage.bmp in the application
            ' folder.
            _map = Window_CYVEVAN_Main.UserControl_ShowMaps.AxMap1.Map.Clone
            export = New MapInfo.Mapping.MapExport(_map)
            export.ExportSize = New MapInfo.Mapping.ExportSize(Window_CYVEVAN_Main.UserControl_ShowMaps.AxMap1.Map.Size.Width, Window_CYVEVAN_Main.UserControl_ShowMaps.AxMap1.Map.Size.Height)
            export.Format = MapInfo.Mapping.ExportFormat.EnhancedMetaFile

            System.Windows.Forms.Clipboard.SetDataObject(export.Export)
            export.Export(AppDomain.CurrentDomain.BaseDirectory + "ExportImage.bmp")
            ' The exported file is redrawn, scaled to fit a fixed 634 by 382 bitmap on a white
            ' background, with high-quality interpolation and smoothing.
            Dim Bitmap_Image As Bitmap = New Bitmap(634, 382)
            Dim G1 As Graphics = Graphics.FromImage(Bitmap_Image)
            G1.InterpolationMode = Drawing2D.InterpolationMode.High
            G1.SmoothingMode = Drawing2D.SmoothingMode.HighQuality
            G1.Clear(Color.White)
            G1.DrawImage(System.Drawing.Image.FromFile(AppDomain.CurrentDomain.BaseDirectory + "ExportImage.bmp"), New Rectangle(0, 0, 634, 382), 0, 0, System.Drawing.Image.FromFile(AppDomain.CurrentDomain.BaseDirectory + "ExportImage.bmp").Width, System.Drawing.Image.FromFile(AppDomain.CurrentDomain.BaseDirectory + "ExportImage.bmp").Height, GraphicsUnit.Pixel)
            _textControl.ParagraphFormat.Alignment = TXTextControl.HorizontalAlignment.Center
            ' The text is the 8-character title, two line breaks, then M_MSG. The title gets size
            ' 20*25 = 500, and the span after it (M_MSG.Length + 4) gets 12*25 = 300.
            _textControl.Text = "雷电信息快报资料" & vbCrLf & vbCrLf & M_MSG
            _textControl.Select(0, "雷电信息快报资料".Length)
            _textControl.Selection.FontSize = 20 * 25
            _textControl.Select("雷电信息快报资料".Length, M_MSG.Length + 4)
            _textControl.Selection.FontSize = 12 * 25
            Dim para As Paragraph = _textControl.Paragraphs.GetItem(0)
            para.Format.Alignment = TXTextControl.HorizontalAlignment.Center
            ' Offsets are counted from the title and message lengths. For example, with a
            ' 10-character M_MSG the image goes at 10+8+2 = 20, and the signature text replaces
            ' the character at 10+8+6 = 24.
            _textControl.Select(M_MSG.Length + "雷电信息快报资料".Length + 2, 1)
            _textControl.Images.Add(New TXTextControl.Image(Bitmap_Image), _textControl.Selection.Start)
            _textControl.Select(M_MSG.Length + "雷电信息快报资料".Length + 6, 1)
            ' Long runs of spaces push the organization name and the year-month-day date line
            ' toward the right margin.
            _textControl.Selection.Text = vbCrLf + vbCrLf + "                                                                                                                                                                                             " & "示例服务单位" & vbCrLf + "                                                                                                                                                                                             " & Now.Year.ToString() & "年" & Now.Month.ToString() & "月" & Now.Day.ToString() & "日"
        Catch ex As Exception
            ' Any failure during loading or composing shows an exclamation box and abandons the
            ' rest of the setup.
            MsgBox("", MsgBoxStyle.Exclamation, "")
        End Try
    End Sub

    Private Sub ContextMenuFields_Properties_Click(sender As Object, e As RoutedEventArgs)
        FieldSettings()
    End Sub
    Private Sub ContextMenuFields_Delete_Click(sender As Object, e As RoutedEventArgs)
        DeleteField()
    End Sub

    ''' <summary>
    ''' Rebuilds the field context menu each time it opens.
    ''' </summary>
    Private Sub ContextMenuFields_Opened(sender As Object, e As RoutedEventArgs)
        Dim contextMenu As ContextMenu = TryCast(sender, ContextMenu)

        If contextMenu Is Nothing Then
            Return
        End If

        Dim mergeField As TXTextControl.DocumentServer.Fields.MergeField = Nothing

        ' A third item can only be the data-source entry added on a previous opening, so it is
        ' removed to stop copies from piling up.
        If contextMenu.Items.Count = 3 Then
            contextMenu.Items.RemoveAt(2)
        End If

        ' Leaves the menu unchanged when the caret is not on a field, or when reading fields
        ' throws.
        Try
            Dim [field] As ApplicationField = _textControl.ApplicationFields.GetItem()
            If [field] Is Nothing Then
                Return
            End If
            mergeField = New TXTextControl.DocumentServer.Fields.MergeField([field])
        Catch
            Return
        End Try

        If mergeField IsNot Nothing AndAlso _dbCon IsNot Nothing AndAlso (_dbCon.TableNames.Count > 0 OrElse _dbCon.ViewNames.Count > 0) Then
            Dim item As New System.Windows.Controls.MenuItem()
            item.Header = My.Resources.strFieldDataSource
            AddHandler item.SubmenuOpened, AddressOf FldOrObjDataSrc_SubmenuOpened
            ' The empty placeholder child makes the entry show as a submenu so SubmenuOpened
            ' fires. That handler then replaces the placeholder with real entries.
            item.Items.Add(New MenuItem())
            contextMenu.Items.Add(item)
        End If
    End Sub

    ''' <summary>
    ''' Fills the submenu on demand with every table name followed by every view name, each wired to
    ''' ItmFieldOrObjNameTable_Click.
    ''' </summary>
    Private Sub FldOrObjDataSrc_SubmenuOpened(sender As Object, e As RoutedEventArgs)
        Dim menuItem As MenuItem = TryCast(sender, MenuItem)

        If menuItem Is Nothing Then
            Return
        End If

        menuItem.Items.Clear()

        Dim allTableNames As New List(Of String)(_dbCon.TableNames)
        allTableNames.AddRange(_dbCon.ViewNames)

        For Each strTable As String In allTableNames
            Dim subItem As New MenuItem()
            subItem.Header = strTable
            Dim itemId As Integer = menuItem.Items.Add(subItem)
            AddHandler subItem.Click, AddressOf ItmFieldOrObjNameTable_Click
        Next
    End Sub

    Private Sub ItmFieldOrObjNameTable_Click(sender As Object, e As RoutedEventArgs)
        Dim menuItem As MenuItem = TryCast(sender, MenuItem)

        If menuItem Is Nothing Then
            Return
        End If

        ' The clicked entry's header is the table or view name, and it is resolved back into a
        ' DataTable through the connection.
        Dim dataTable As DataTable = _dbCon.GetTable(TryCast(menuItem.Header, String))

        If dataTable Is Nothing Then
            Return
        End If

        Dim fieldName As String = Nothing

        ' select a field from the selected data source
        MergeFieldSelectionDialog.ShowDialog(dataTable, fieldName, Me)

        ' An empty name means the dialog produced no field, so nothing is renamed.
        If fieldName.Length = 0 Then
            Return
        End If

        ' With no selected object, the merge field at the caret is renamed and field values are
        ' refreshed. Otherwise the selected object takes the new name.
        If _objSel Is Nothing Then
            Try
                Dim [field] As ApplicationField = _textControl.ApplicationFields.GetItem()
                If [field] IsNot Nothing Then
                    Dim mergeField As New TXTextControl.DocumentServer.Fields.MergeField([field])
                    mergeField.Name = fieldName
                    UpdateFieldValues()
                End If
            Catch
            End Try
        Else
            _objSel.Name = fieldName
        End If
    End Sub

    ''' <summary>
    ''' Bound to a routed command and shows assembly information.
    ''' </summary>
    Private Sub AboutHandler(sender As Object, e As ExecutedRoutedEventArgs)
        About()
    End Sub

    Private Sub SetLanguageHandler(sender As Object, e As ExecutedRoutedEventArgs)
        _textControl.LanguageDialog()
    End Sub


    ' the field properties method checks if the application is the standard version of 
    ' TX Text Control .NET for WPF.
    Private _bCheckedVersion As Boolean = False
    ''' <summary>
    ''' Holds the exception message from the edition check, and stays empty when field access works.
    ''' </summary>
    Private _strStdVerExcMessage As [String] = ""
    ''' <summary>
    ''' Runs its probe once. The flag is not set when _textControl is Nothing, so a later call can
    ''' still perform the check.
    ''' </summary>
    Private Sub CheckStandardVersion()
        If Not _bCheckedVersion Then
            If _textControl Is Nothing Then
                Return
            End If
            Try

                ' this checks if the edition of TX Text Control .NET for WPF
                ' supports document fields.
                _textControl.ApplicationFields.GetItem()
            Catch ex As Exception
                _strStdVerExcMessage = ex.Message
                IsStandardVersion = True
            End Try
            _bCheckedVersion = True
        End If
    End Sub

    Private Sub About()
        ' The assembly's title attribute is the text shown as the version line in the dialog.
        Dim assemblyCopyright As [String] = (DirectCast(Attribute.GetCustomAttribute(Me.[GetType]().Assembly, GetType(AssemblyCopyrightAttribute)), AssemblyCopyrightAttribute)).Copyright
        Dim version As [String] = (DirectCast(Attribute.GetCustomAttribute(Me.[GetType]().Assembly, GetType(AssemblyTitleAttribute)), AssemblyTitleAttribute)).Title

        MessageBox.Show(version & vbCr & vbLf & assemblyCopyright, "About " & ProductName, MessageBoxButton.OK, MessageBoxImage.Information)
    End Sub

    ''' <summary>
    ''' Reads the product attribute from the executing assembly on every access, and is used as the
    ''' caption of every message box here.
    ''' </summary>
    Public Shared ReadOnly Property ProductName As String
        Get
            Return DirectCast([Attribute].GetCustomAttribute(Assembly.GetExecutingAssembly(),
                             GetType(AssemblyProductAttribute)), AssemblyProductAttribute).Product
        End Get
    End Property

    ''' <summary>
    ''' Applies the saved size and position directly, with no check against the current screen
    ''' bounds.
    ''' </summary>
    Private Sub LoadAppSettings()
        Me.Width = My.MySettings.Default.LastWindowSize.Width
        Me.Height = My.MySettings.Default.LastWindowSize.Height
        Me.Left = My.MySettings.Default.LastWindowPos.X
        Me.Top = My.MySettings.Default.LastWindowPos.Y
    End Sub

    ''' <summary>
    ''' Always stores the normal-state bounds.
    ''' </summary>
    Private Sub SaveAppSettings()
        ' Copy window location and 
        ' application to app settings.
        If Me.WindowState = System.Windows.WindowState.Normal Then
            My.MySettings.Default.LastWindowPos = New System.Drawing.Point(CInt(Me.Left), CInt(Me.Top))
            My.MySettings.Default.LastWindowSize = New System.Drawing.Size(CInt(Me.Width), CInt(Me.Height))
        Else
            ' When maximized or minimized, RestoreBounds supplies the normal size and position, so
            ' reopening does not keep the maximized dimensions. CInt rounds the fractional
            ' device-independent values.
            My.MySettings.Default.LastWindowPos = New System.Drawing.Point(CInt(Me.RestoreBounds.Left), CInt(Me.RestoreBounds.Top))
            My.MySettings.Default.LastWindowSize = New System.Drawing.Size(CInt(Me.RestoreBounds.Width), CInt(Me.RestoreBounds.Height))
        End If

        My.MySettings.Default.Save()
    End Sub

    ''' <summary>
    ''' The dialog uses the window's flow direction and this editor. Nothing is pasted when it is
    ''' cancelled or no format is selected.
    ''' </summary>
    Private Sub PasteSpecialHandler(sender As Object, e As ExecutedRoutedEventArgs)
        Dim pasteSpecial As New PasteSpecial()
        pasteSpecial.FlowDirection = Me.FlowDirection
        pasteSpecial.TextControl = _textControl

        If pasteSpecial.ShowDialog() = True Then
            If pasteSpecial.SelectedItem IsNot Nothing Then
                _textControl.Paste(pasteSpecial.SelectedItem)
            End If
        End If
    End Sub

    Private Sub PrintLayoutHandler(sender As Object, e As ExecutedRoutedEventArgs)
        _textControl.ViewMode = ViewMode.PrintLayout
    End Sub

    Private Sub DraftViewHandler(sender As Object, e As ExecutedRoutedEventArgs)
        _textControl.ViewMode = ViewMode.Draft
    End Sub

    ''' <summary>
    ''' Moves the caret to a page or section chosen in the GoTo dialog and scrolls it into view.
    ''' </summary>
    Private Sub GoToHandler(sender As Object, e As ExecutedRoutedEventArgs)
        Dim pageCollection As PageCollection = Nothing

        ' If page information cannot be obtained, the error is shown and the dialog never opens.
        Try
            ' this command works only with pages
            pageCollection = _textControl.GetPages()
        Catch ex As Exception
            MessageBox.Show(ex.Message, ProductName, MessageBoxButton.OK, MessageBoxImage.Information)
            Return
        End Try

        Dim goToDialog As New [GoTo]()
        goToDialog.FlowDirection = Me.FlowDirection
        ' set the maximum number of pages
        goToDialog.MaxPages = _textControl.Pages

        ' set the maximum number of sections
        goToDialog.MaxSections = _textControl.Sections.Count

        ' show the GoTo dialog
        If goToDialog.ShowDialog() = False Then
            Return
        End If

        ' got to the page or section entered by the user
        If goToDialog.IsSection Then
            ' Section and page starts are one-based while Selection.Start is zero-based, hence the
            ' minus one. For example, a section starting at character 120 puts the caret at 119.
            _textControl.Selection.Start = _textControl.Sections(goToDialog.Number).Start - 1
            ' A section starting beyond the last character has no character bounds to use, so the
            ' view scrolls to the top of the last line. Lines(Lines.Count) addresses that line
            ' because the collection is indexed from one.
            If _textControl.Sections.GetItem().Start > _textControl.TextChars.Count Then
                _textControl.ScrollLocation = New System.Windows.Point(_textControl.ScrollLocation.X, _textControl.Lines(_textControl.Lines.Count).TextBounds.Top)
            Else
                _textControl.ScrollLocation = New System.Windows.Point(_textControl.ScrollLocation.X, _textControl.TextChars(_textControl.Sections.GetItem().Start).Bounds.Top)
            End If
        Else
            _textControl.Selection.Start = pageCollection(goToDialog.Number).Start - 1

            ' After the caret moves, the page at the caret supplies the vertical scroll target,
            ' and the horizontal scroll position is kept.
            _textControl.ScrollLocation = New System.Windows.Point(_textControl.ScrollLocation.X, pageCollection.GetItem().Bounds.Top)
        End If
    End Sub

    ''' <summary>
    ''' Opens the editor's built-in find dialog.
    ''' </summary>
    Private Sub FindHandler(sender As Object, e As ExecutedRoutedEventArgs)
        _textControl.Find()
    End Sub

    ''' <summary>
    ''' Opens the editor's built-in replace dialog.
    ''' </summary>
    Private Sub ReplaceHandler(sender As Object, e As ExecutedRoutedEventArgs)
        _textControl.Replace()
    End Sub


End Class
