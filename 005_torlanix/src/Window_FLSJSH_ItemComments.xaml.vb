' Declares the state of a WPF window: a public reference to an owning page, private working fields
' (strings, a Guid, two DataSets and an OleDb command builder), and Friend WithEvents references
' to grids, wrap panels, a scroll viewer, a tab item, text boxes and many DataGrid columns. The
' control fields give code in the class direct access to named elements, and WithEvents lets
' handlers declared with Handles clauses follow whatever object each field holds. Imports apply
' per source file, so the namespaces and the imported Service1 type listed here serve only the
' code in this file, even though the class is Partial.
Imports System.Data
Imports TORLANIX.SVC.Service1

Imports System.Security.Cryptography
Imports System.Web.Security
Imports Microsoft.Win32
Imports C1.WPF.FlexGrid

Partial Public Class Window_FLSJSH_ItemComments
    Inherits System.Windows.Window

    ''' <summary>
    ''' Being Public, code outside the class can assign it; it holds Nothing until some code does,
    ''' so any member that dereferences it depends on that assignment having happened first.
    ''' </summary>
    Public ownerPage As Page_FLSJSH_XJ
    ''' <summary>
    ''' Dim at class level makes the field Private; as a String it starts as Nothing.
    ''' </summary>
    Dim abcd As String
    ''' <summary>
    ''' Guid is a value type, so unlike the reference-type fields around it this one can never be
    ''' Nothing.
    ''' </summary>
    Dim ConvertGuid As System.Guid

    ''' <summary>
    ''' In VB.NET a single As clause applies to every name in the list, so both of these are DataSet
    ''' references, and both stay Nothing until assigned.
    ''' </summary>
    Dim pjyj, dada2 As DataSet
    Dim Read_The_Net_Type As String
    ''' <summary>
    ''' OleDb resolves through Imports System.Data to System.Data.OleDb. A command builder derives
    ''' INSERT, UPDATE and DELETE commands for the data adapter it is attached to from that
    ''' adapter's SelectCommand, which has to read a single table and return a key column for the
    ''' generated commands to work.
    ''' </summary>
    Dim builder As OleDb.OleDbCommandBuilder

    ''' <summary>
    ''' With WithEvents, assigning a new object to one of these fields detaches the Handles-clause
    ''' handlers from the old object and attaches them to the new one; Friend makes the fields
    ''' reachable from anywhere in the assembly.
    ''' </summary>
    Friend WithEvents sjj As System.Windows.Controls.Grid
    Friend WithEvents sj1 As System.Windows.Controls.Grid
    Friend WithEvents WrapPanel_Comments As System.Windows.Controls.WrapPanel
    Friend WithEvents WrapPanel1 As System.Windows.Controls.WrapPanel
    Friend WithEvents ScrollViewer1 As System.Windows.Controls.ScrollViewer
    Friend WithEvents WrapPanel2 As System.Windows.Controls.WrapPanel
    ''' <summary>
    ''' Column fields let code reach a column by name, for example to change its header or
    ''' visibility; the field name does not decide which data the column shows or where it appears.
    ''' </summary>
    Friend WithEvents SequenceNumberColumn As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents SubItemContentColumn As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents CDrawingNumberColumn As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents CommentsColumn As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents MCommentsColumn As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents CommentsDateColumn As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents ModifyDateColumn As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents ResultColumn As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents DetectionUnit_CodeColumn As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents DetectionUnitColumn As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents Upload_machineColumn As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents ItemNameColumn As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents DesignPersonColumn As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents ItemNOColumn As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents _OperatorColumn As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents VerifierColumn As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents ApprovedByColumn As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents UploadTagColumn As System.Windows.Controls.DataGridTextColumn
    ''' <summary>
    ''' A template column builds its cells from a DataTemplate rather than a single Binding, so code
    ''' that treats every column here as a text column has to handle this one separately.
    ''' </summary>
    Friend WithEvents UploadTimeColumn As System.Windows.Controls.DataGridTemplateColumn
    Friend WithEvents UploadStateColumn As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents UploadUserColumn As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents ItemIDColumn As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents CommentsIDColumn As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents SubItemIDColumn As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents ReviewOpinionsColumn As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents WrapPanel3 As System.Windows.Controls.WrapPanel
    ''' <summary>
    ''' These text boxes and the E-prefixed set further down are separate controls, so a value typed
    ''' into one set appears in the other only if code copies it across.
    ''' </summary>
    Friend WithEvents TextBox_SubItemContent As System.Windows.Controls.TextBox
    Friend WithEvents TextBox_CDrawingNumber As System.Windows.Controls.TextBox
    Friend WithEvents TextBox_Comments As System.Windows.Controls.TextBox
    Friend WithEvents TextBox_MComments As System.Windows.Controls.TextBox
    Friend WithEvents TextBox_Result As System.Windows.Controls.TextBox
    Friend WithEvents WrapPanel7 As System.Windows.Controls.WrapPanel
    ''' <summary>
    ''' Field names must be unique within the class, so columns for the same kind of value carry
    ''' numeric suffixes, as with VerifierColumn and VerifierColumn2 or ApprovedByColumn and
    ''' ApprovedByColumn2.
    ''' </summary>
    Friend WithEvents SubItemContentColumn1 As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents ItemCategory2Column1 As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents ApprovalItemColumn1 As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents DesignSColumn1 As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents ConclusionColumn1 As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents EvaluationColumn1 As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents VerifierColumn2 As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents ApprovedByColumn2 As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents ApprovalDateColumn1 As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents DetectionUnit_CodeColumn3 As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents DetectionUnitColumn3 As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents SUBItemAddressColumn As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents SubItemNameColumn As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents ContentIDColumn1 As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents IDColumn1 As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents ItemIDColumn3 As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents SubItemIDColumn2 As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents SubItemNOColumn1 As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents TempLateIDColumn1 As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents TempLateTagColumn1 As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents SpecificationsColumn1 As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents GreatTimeColumn4 As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents ItemCategory1Column1 As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents WrapPanel11 As System.Windows.Controls.WrapPanel
    ''' <summary>
    ''' A tab item holds its content only while it is part of a TabControl; selecting it is what
    ''' brings that content on screen.
    ''' </summary>
    Friend WithEvents TabItem_EditItemComments As System.Windows.Controls.TabItem
    Friend WithEvents Grid4 As System.Windows.Controls.Grid
    Friend WithEvents Border3 As System.Windows.Controls.Border
    Friend WithEvents WrapPanel8 As System.Windows.Controls.WrapPanel
    ''' <summary>
    ''' Unlike the column fields around it, this is a DataGrid control itself, so item and selection
    ''' state live here rather than on any column.
    ''' </summary>
    Friend WithEvents DataGrid1 As System.Windows.Controls.DataGrid
    Friend WithEvents DataGridTextColumn25 As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents DataGridTextColumn26 As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents DataGridTextColumn27 As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents DataGridTextColumn28 As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents DataGridTextColumn29 As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents DataGridTextColumn30 As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents DataGridTextColumn31 As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents DataGridTextColumn32 As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents DataGridTextColumn33 As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents DataGridTextColumn34 As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents DataGridTextColumn35 As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents DataGridTextColumn36 As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents DataGridTextColumn37 As System.Windows.Controls.DataGridTextColumn
    ''' <summary>
    ''' Like UploadTimeColumn, this template column has no single Binding, so its cell content comes
    ''' from its template.
    ''' </summary>
    Friend WithEvents DataGridTemplateColumn1 As System.Windows.Controls.DataGridTemplateColumn
    Friend WithEvents DataGridTextColumn38 As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents DataGridTextColumn39 As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents DataGridTextColumn40 As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents DataGridTextColumn41 As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents DataGridTextColumn42 As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents DataGridTemplateColumn2 As System.Windows.Controls.DataGridTemplateColumn
    Friend WithEvents DataGridTextColumn43 As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents DataGridTextColumn44 As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents DataGridTextColumn45 As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents DataGridTextColumn46 As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents DataGridTextColumn47 As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents DataGridTextColumn48 As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents WrapPanel9 As System.Windows.Controls.WrapPanel
    ''' <summary>
    ''' The E prefix keeps these names apart from TextBox_SubItemContent, TextBox_CDrawingNumber and
    ''' TextBox_Comments above; each field refers to a different control instance.
    ''' </summary>
    Friend WithEvents TextBox_ESequenceNumber As System.Windows.Controls.TextBox
    Friend WithEvents TextBox_ESubItemContent As System.Windows.Controls.TextBox
    Friend WithEvents TextBox_ECDrawingNumber As System.Windows.Controls.TextBox
    Friend WithEvents TextBox_EComments As System.Windows.Controls.TextBox
    ''' <summary>
    ''' The numbering of these columns is not continuous, since 6 and 7 follow 24, and it has no
    ''' bearing on display order, which a DataGrid takes from each column's DisplayIndex.
    ''' </summary>
    Friend WithEvents DataGridTextColumn20 As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents DataGridTextColumn21 As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents DataGridTextColumn22 As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents DataGridTextColumn23 As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents DataGridTextColumn24 As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents DataGridTextColumn6 As System.Windows.Controls.DataGridTextColumn
    Friend WithEvents DataGridTextColumn7 As System.Windows.Controls.DataGridTextColumn

End Class
