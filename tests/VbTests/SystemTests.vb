Imports System.Xml
Imports torlanix
Imports Xunit

' Part 005's text editor: the data relations its data-source configuration (*.rdsc) stores.
Public Class SystemTests

    <Fact>
    Public Sub DataRelationReadsBackAsWrittenAndRejectsAMissingEnd()
        Dim doc As New XmlDocument
        Dim rels As XmlElement = doc.CreateElement("datarelations")
        doc.AppendChild(rels)
        ' AddToXmlElem appends one child element describing the relation to rels.
        Call New DataRelationInfo("R1", "Orders", "ID", "Items", "OrderID").AddToXmlElem(rels)
        Dim elem As XmlElement = DirectCast(rels.FirstChild, XmlElement)
        ' Building from that element must read back all five names as they were written.
        Dim back As New DataRelationInfo(elem)
        Assert.Equal({"R1", "Orders", "ID", "Items", "OrderID"}, {back.Name, back.MainTableName, back.MainColumnName, back.ChildTableName, back.ChildColumnName})
        ' Dropping the element's last child leaves the relation without one end.
        elem.RemoveChild(elem.LastChild)
        ' Throws checks the exact type, so the constructor must raise a plain Exception carrying
        ' the resource's message.
        Dim ex As Exception = Assert.Throws(Of Exception)(Function() New DataRelationInfo(elem))
        Assert.Equal(Global.torlanix.My.Resources.EXC_INVALID_REPORT_DATA_SOURCE_CONFIG, ex.Message)
    End Sub
End Class
