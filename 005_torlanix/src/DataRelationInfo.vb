' Holds one named relation that links a column of a main table to a column of a child table, and
' converts it to and from XML. An instance is built either from a datarelation element, which
' Parse reads and validates, or from plain names. AddToXmlElem writes the same shape back: a
' datarelation element with a name attribute, a from child carrying the main table and column, and
' a to child carrying the child table and column. Its output therefore parses back to equal
' values. Every XML element and attribute name is the ToString of a ReportDataSourceConfig enum
' member, so renaming such a member changes the file format.
Imports System.Xml

Class DataRelationInfo

    ''' <summary>
    ''' Parse throws when the element is incomplete, so construction fails and no half-filled
    ''' instance reaches the caller.
    ''' </summary>
    Public Sub New(elem As XmlElement)
        Parse(elem)
    End Sub

    Public Sub New(ByVal name_ As String, mainTableName_ As String, mainColumnName_ As String, childTableName_ As String, childColumnName_ As String)
        MainTableName = mainTableName_
        MainColumnName = mainColumnName_
        ChildTableName = childTableName_
        ChildColumnName = childColumnName_
        Name = name_
    End Sub

    ''' <summary>
    ''' Leaves the name as String.Empty; AddToXmlElem still writes a name attribute with an empty
    ''' value, and Parse accepts it because it only checks that the attribute exists.
    ''' </summary>
    Public Sub New(mainTableName As String, mainColumnName As String, childTableName As String, childColumnName As String)
        Me.New(String.Empty, mainTableName, mainColumnName, childTableName, childColumnName)
    End Sub

    ''' <summary>
    ''' Each property has a private setter, so values are set only by the constructors and Parse and
    ''' stay fixed after construction.
    ''' </summary>
    Private _mainTableName As String
    Public Property MainTableName() As String
        Get
            Return _mainTableName
        End Get
        Private Set(value As String)
            _mainTableName = value
        End Set
    End Property

    Private _mainColumnName As String
    Public Property MainColumnName() As String
        Get
            Return _mainColumnName
        End Get
        Private Set(value As String)
            _mainColumnName = value
        End Set
    End Property

    Private _childTableName As String
    Public Property ChildTableName() As String
        Get
            Return _childTableName
        End Get
        Private Set(value As String)
            _childTableName = value
        End Set
    End Property

    Private _childColumnName As String
    Public Property ChildColumnName() As String
        Get
            Return _childColumnName
        End Get
        Private Set(value As String)
            _childColumnName = value
        End Set
    End Property

    Private _name As String
    Public Property Name() As String
        Get
            Return _name
        End Get
        Private Set(value As String)
            _name = value
        End Set
    End Property


    ''' <summary>
    ''' Creates every node through the owner document of elemRels, which AppendChild needs in order
    ''' to accept them, and adds the new datarelation element after any children elemRels already
    ''' has.
    ''' </summary>
    Friend Sub AddToXmlElem(elemRels As XmlElement)
        Dim xmlDoc As XmlDocument = elemRels.OwnerDocument
        Dim elemRel As XmlElement
        elemRel = xmlDoc.CreateElement(ReportDataSourceConfig.XmlElementName.datarelation.ToString)
        elemRels.AppendChild(elemRel)
        Dim att As XmlAttribute
        att = xmlDoc.CreateAttribute(ReportDataSourceConfig.XmlAttributeName.name.ToString)
        att.Value = Me.Name
        elemRel.Attributes.Append(att)
        Dim elemFrom As XmlElement
        elemFrom = xmlDoc.CreateElement(ReportDataSourceConfig.XmlElementName.from.ToString)
        elemRel.AppendChild(elemFrom)
        att = xmlDoc.CreateAttribute(ReportDataSourceConfig.XmlAttributeName.tablename.ToString)
        att.Value = Me.MainTableName
        elemFrom.Attributes.Append(att)
        att = xmlDoc.CreateAttribute(ReportDataSourceConfig.XmlAttributeName.columnname.ToString)
        att.Value = Me.MainColumnName
        elemFrom.Attributes.Append(att)
        Dim elemTo As XmlElement
        elemTo = xmlDoc.CreateElement(ReportDataSourceConfig.XmlElementName.to.ToString)
        elemRel.AppendChild(elemTo)
        att = xmlDoc.CreateAttribute(ReportDataSourceConfig.XmlAttributeName.tablename.ToString)
        att.Value = Me.ChildTableName
        elemTo.Attributes.Append(att)
        att = xmlDoc.CreateAttribute(ReportDataSourceConfig.XmlAttributeName.columnname.ToString)
        att.Value = Me.ChildColumnName
        elemTo.Attributes.Append(att)
    End Sub

    Private Sub Parse(elem As XmlElement)
        ' Every failure below throws the same generic Exception with one resource message, so
        ' callers cannot tell which part of the element was missing.
        Dim att As XmlAttribute = elem.Attributes(ReportDataSourceConfig.XmlAttributeName.name.ToString())
        If (att Is Nothing) Then
            Throw New Exception(My.Resources.EXC_INVALID_REPORT_DATA_SOURCE_CONFIG)
        End If

        Me.Name = att.Value

        Dim elems As XmlNodeList
        ' GetElementsByTagName searches all descendants, not just direct children, so a from
        ' element nested deeper also counts; exactly one must exist or parsing fails.
        elems = elem.GetElementsByTagName(ReportDataSourceConfig.XmlElementName.from.ToString)
        If (elems.Count = 0 OrElse elems.Count > 1) Then
            Throw New Exception(My.Resources.EXC_INVALID_REPORT_DATA_SOURCE_CONFIG)
        End If

        Dim elemFrom As XmlElement = TryCast(elems(0), XmlElement)
        If (elemFrom Is Nothing) Then
            Throw New Exception(My.Resources.EXC_INVALID_REPORT_DATA_SOURCE_CONFIG)
        End If

        ' The to element gets the same exactly-one check, and both elements are found before any
        ' table or column attribute is read.
        elems = elem.GetElementsByTagName(ReportDataSourceConfig.XmlElementName.to.ToString)
        If (elems.Count = 0 OrElse elems.Count > 1) Then
            Throw New Exception(My.Resources.EXC_INVALID_REPORT_DATA_SOURCE_CONFIG)
        End If

        Dim elemTo As XmlElement = TryCast(elems(0), XmlElement)
        If (elemTo Is Nothing) Then
            Throw New Exception(My.Resources.EXC_INVALID_REPORT_DATA_SOURCE_CONFIG)
        End If

        ' The from element supplies the main side of the relation and the to element the child
        ' side; each needs both a tablename and a columnname attribute.
        att = elemFrom.Attributes(ReportDataSourceConfig.XmlAttributeName.tablename.ToString())
        If (att Is Nothing) Then
            Throw New Exception(My.Resources.EXC_INVALID_REPORT_DATA_SOURCE_CONFIG)
        End If

        Me.MainTableName = att.Value

        att = elemFrom.Attributes(ReportDataSourceConfig.XmlAttributeName.columnname.ToString())
        If (att Is Nothing) Then
            Throw New Exception(My.Resources.EXC_INVALID_REPORT_DATA_SOURCE_CONFIG)
        End If

        Me.MainColumnName = att.Value

        att = elemTo.Attributes(ReportDataSourceConfig.XmlAttributeName.tablename.ToString())
        If (att Is Nothing) Then
            Throw New Exception(My.Resources.EXC_INVALID_REPORT_DATA_SOURCE_CONFIG)
        End If

        Me.ChildTableName = att.Value

        att = elemTo.Attributes(ReportDataSourceConfig.XmlAttributeName.columnname.ToString())
        If (att Is Nothing) Then
            Throw New Exception(My.Resources.EXC_INVALID_REPORT_DATA_SOURCE_CONFIG)
        End If

        Me.ChildColumnName = att.Value
    End Sub

End Class
