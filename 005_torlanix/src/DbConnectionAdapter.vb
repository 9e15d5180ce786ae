' Data-source adapters of the text editor MainWindow (merge data).
Imports System.Data
Imports System.Data.SqlClient
Imports System.IO

''' <summary>
''' A table of the data source, as the editor selects it.
''' </summary>
Public Class DataTableAdapter
    Public Sub New(ByVal table As DataTable)
        ' Name always follows the wrapped table's TableName. Nothing else is stored.
        DataTable = table
    End Sub
    Public ReadOnly Property DataTable As DataTable
    Public ReadOnly Property Name As String
        Get
            Return DataTable.TableName
        End Get
    End Property
End Class

''' <summary>
''' A merge data source: its tables and views held in one DataSet.
''' </summary>
Public MustInherit Class DbConnectionAdapter
    ''' <summary>
    ''' One DataSet holds every table that has been loaded; the subclasses fill it, and relations
    ''' live in it.
    ''' </summary>
    Protected ReadOnly _data As New DataSet

    Friend ReadOnly Property Data As DataSet
        Get
            Return _data
        End Get
    End Property
    ''' <summary>
    ''' The base class never fills these lists. The XML adapter fills TableNames only, and the SQL
    ''' Server adapter fills both from the schema.
    ''' </summary>
    Public ReadOnly Property TableNames As New List(Of String)
    Public ReadOnly Property ViewNames As New List(Of String)
    Public Property SelectedTable As DataTableAdapter

    Public Overridable ReadOnly Property IsConnected As Boolean
        Get
            ' An XML source is read in full by its constructor, so the base class has nothing left
            ' to connect.
            Return True
        End Get
    End Property

    Public Overridable Function GetTable(ByVal name As String) As DataTable
        ' An empty or Nothing name, or one not yet in the DataSet, gives Nothing rather than an
        ' exception.
        If String.IsNullOrEmpty(name) OrElse Not _data.Tables.Contains(name) Then Return Nothing
        Return _data.Tables(name)
    End Function

    Public Sub SelectTable(ByVal name As String)
        Dim tbl As DataTable = GetTable(name)
        ' An unknown name clears the selection instead of keeping the previous table.
        SelectedTable = If(tbl Is Nothing, Nothing, New DataTableAdapter(tbl))
    End Sub
End Class

''' <summary>
''' Data from an XML file (DataSet XML).
''' </summary>
Public Class XMLFileConnectionAdapter
    Inherits DbConnectionAdapter
    Public Sub New(ByVal fileName As String)
        ' ReadXml loads every table at once, and its exceptions reach the caller. ViewNames stays
        ' empty for this source.
        _data.ReadXml(fileName)
        For Each tbl As DataTable In _data.Tables
            TableNames.Add(tbl.TableName)
        Next
    End Sub
End Class

''' <summary>
''' Data from a SQL Server database named by a report data source configuration.
''' </summary>
Public Class DataProviderConnectionAdapter
    Inherits DbConnectionAdapter
    Private ReadOnly _connectionString As String
    Private _connected As Boolean

    Public Sub New(ByVal config As ReportDataSourceConfig)
        _connectionString = config.ConnectionString
        ' The connection is opened only to read the schema. Table data is loaded later, table by
        ' table, by GetTable.
        Using conn As New SqlConnection(_connectionString)
            conn.Open()
            For Each row As DataRow In conn.GetSchema("Tables").Rows
                ' Schema rows whose TABLE_TYPE is "VIEW" go to ViewNames; every other row goes to
                ' TableNames.
                If CStr(row("TABLE_TYPE")) = "VIEW" Then ViewNames.Add(CStr(row("TABLE_NAME"))) Else TableNames.Add(CStr(row("TABLE_NAME")))
            Next
            ' Reached only after the schema was read without error.
            _connected = True
        End Using
        ' GetTable here runs the override, so each related table is fetched from the database.
        ' This is why _connectionString is set first. A relation is skipped when either of its
        ' table names is unknown.
        For Each rel As DataRelationInfo In config.DataRelations
            Dim parent As DataTable = GetTable(rel.MainTableName), child As DataTable = GetTable(rel.ChildTableName)
            If parent IsNot Nothing AndAlso child IsNot Nothing Then _data.Relations.Add(rel.Name, parent.Columns(rel.MainColumnName), child.Columns(rel.ChildColumnName))
        Next
        ' An empty SelectedTable, which is how Save writes "no selection", leaves the selection
        ' unset. Otherwise that table is loaded now.
        If Not String.IsNullOrEmpty(config.SelectedTable) Then SelectTable(config.SelectedTable)
    End Sub

    Public ReadOnly Property ConnectionString As String
        Get
            Return _connectionString
        End Get
    End Property

    Public Overrides ReadOnly Property IsConnected As Boolean
        Get
            Return _connected
        End Get
    End Property

    Public Overrides Function GetTable(ByVal name As String) As DataTable
        ' Only names that came from the schema can be loaded, which also turns a Nothing name into
        ' Nothing.
        If Not TableNames.Contains(name) AndAlso Not ViewNames.Contains(name) Then Return Nothing
        If Not _data.Tables.Contains(name) Then
            ' Brackets in the name are doubled so it stays one quoted identifier. For example, a]b
            ' becomes [a]]b].
            Using da As New SqlDataAdapter("SELECT * FROM [" & name.Replace("]", "]]") & "]", _connectionString)
                ' The whole table is read once. Later calls return this cached copy without
                ' querying again.
                da.Fill(_data, name)
            End Using
        End If
        Return _data.Tables(name)
    End Function
End Class

''' <summary>
''' The saved form (*.rdsc) of a database data source, as XML: the connection string, the selected
''' table and the data relations (each written by DataRelationInfo).
''' </summary>
Public Class ReportDataSourceConfig
    ''' <summary>
    ''' The XML element names are these members' names via ToString, so renaming a member changes
    ''' the file format.
    ''' </summary>
    Friend Enum XmlElementName
        reportdatasource
        datarelations
        datarelation
        from
        [to]
    End Enum

    ''' <summary>
    ''' The attribute names come from these members in the same way.
    ''' </summary>
    Friend Enum XmlAttributeName
        connectionstring
        selectedtable
        name
        tablename
        columnname
    End Enum

    Public Property ConnectionString As String
    Public Property SelectedTable As String
    Friend ReadOnly Property DataRelations As New List(Of DataRelationInfo)

    Public Sub New(ByVal dbCon As DbConnectionAdapter)
        Dim db As DataProviderConnectionAdapter = TryCast(dbCon, DataProviderConnectionAdapter)
        ' Only a SQL Server data source can be saved; an XML file source throws here.
        If db Is Nothing Then Throw New InvalidOperationException(My.Resources.EXC_INVALID_REPORT_DATA_SOURCE_CONFIG)
        ConnectionString = db.ConnectionString
        If db.SelectedTable IsNot Nothing Then SelectedTable = db.SelectedTable.Name
        For Each rel As DataRelation In db.Data.Relations
            ' Only the first parent column and the first child column of each relation are
            ' recorded.
            DataRelations.Add(New DataRelationInfo(rel.RelationName, rel.ParentTable.TableName, rel.ParentColumns(0).ColumnName, rel.ChildTable.TableName, rel.ChildColumns(0).ColumnName))
        Next
    End Sub

    Public Sub New(ByVal fileName As String)
        Dim doc As New Xml.XmlDocument
        doc.Load(fileName)
        Dim root As Xml.XmlElement = doc.DocumentElement
        ' The root must be named reportdatasource and carry a connectionstring attribute, or the
        ' file is rejected.
        If root Is Nothing OrElse root.Name <> XmlElementName.reportdatasource.ToString() OrElse root.Attributes(XmlAttributeName.connectionstring.ToString()) Is Nothing Then
            Throw New InvalidDataException(My.Resources.EXC_INVALID_REPORT_DATA_SOURCE_CONFIG)
        End If
        ConnectionString = root.GetAttribute(XmlAttributeName.connectionstring.ToString())
        ' GetAttribute returns an empty string when the attribute is missing, and
        ' DataProviderConnectionAdapter reads an empty string as no selected table.
        SelectedTable = root.GetAttribute(XmlAttributeName.selectedtable.ToString())
        ' Searches the whole tree, so datarelation elements are found whether or not they sit
        ' inside the datarelations element that Save writes.
        For Each elem As Xml.XmlElement In root.GetElementsByTagName(XmlElementName.datarelation.ToString())
            DataRelations.Add(New DataRelationInfo(elem))
        Next
    End Sub

    Public Sub Save(ByVal fileName As String)
        Dim doc As New Xml.XmlDocument
        Dim root As Xml.XmlElement = doc.CreateElement(XmlElementName.reportdatasource.ToString())
        doc.AppendChild(root)
        root.SetAttribute(XmlAttributeName.connectionstring.ToString(), ConnectionString)
        ' No selection is written as an empty attribute, which the loading constructor reads back
        ' as empty.
        root.SetAttribute(XmlAttributeName.selectedtable.ToString(), If(SelectedTable, ""))
        Dim rels As Xml.XmlElement = doc.CreateElement(XmlElementName.datarelations.ToString())
        root.AppendChild(rels)
        For Each rel As DataRelationInfo In DataRelations
            rel.AddToXmlElem(rels)
        Next
        ' Any existing file of that name is overwritten.
        doc.Save(fileName)
    End Sub
End Class
