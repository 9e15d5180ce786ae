' Lets the user pick columns of a named merge-block table and choose whether the block becomes a
' table row or a plain paragraph. The constructor fills a checked list from the table's columns.
' After the dialog returns True, the caller reads BlockType, SelectedColumnNames and
' AddTableHeaderRow. OK is enabled only while at least one column is checked.
Imports System.Windows
Imports System.Windows.Controls
Imports System.Data
Imports TXTextControl.WPF

Public Class InsertMergeBlockDialog

    ''' <summary>
    ''' TableRow is the first member, so it remains the BlockType when neither radio button is
    ''' checked at OK.
    ''' </summary>
    Public Enum BlockTemplateType
        TableRow
        PlainParagraph
    End Enum

#Region "Members"
    Private _textControl As TextControl
    Private _dbCon As DbConnectionAdapter
#End Region

#Region "Constructor"

    Friend Sub New(ByVal strBlockName As String, ByVal dbCon As DbConnectionAdapter, ByVal textControl As TextControl)
        ' Dieser Aufruf ist für den Designer erforderlich.
        InitializeComponent()
        ' Fügen Sie Initialisierungen nach dem InitializeComponent()-Aufruf hinzu.
        Me.SelectedColumnNames = New System.Collections.Generic.List(Of String)
        _textControl = textControl
        _dbCon = dbCon

        ' Seeds the flag from the checkbox's initial state; the Checked and Unchecked handlers
        ' keep it in sync afterwards.
        Me.AddTableHeaderRow = (_cbHeaderRow.IsChecked = True)

        Dim mergeBlock As DataTable = _dbCon.GetTable(strBlockName)

        ' When no table exists for that name, the list stays empty and no column can be checked.
        If (mergeBlock Is Nothing) Then
            Return
        End If

        For Each column As DataColumn In mergeBlock.Columns
            Me._checkedListBox.Items.Add(New CheckedListItem() With {.Name = column.ColumnName})
        Next
    End Sub
#End Region

#Region "Private events"

    Private Sub BtnOK_Click(ByVal sender As Object, ByVal e As RoutedEventArgs)
        If (_rbParagraph.IsChecked = True) Then
            Me.BlockType = BlockTemplateType.PlainParagraph
        ElseIf (_rbTableRow.IsChecked = True) Then
            Me.BlockType = BlockTemplateType.TableRow
        End If

        ' Names are appended in list order and only on OK, so a cancelled dialog leaves
        ' SelectedColumnNames empty.
        For Each item As CheckedListItem In _checkedListBox.Items
            If (item.IsChecked = False) Then
                Continue For
            End If

            Me.SelectedColumnNames.Add(item.Name)
        Next

        Me.DialogResult = True
        Me.Close()
    End Sub

    Private Sub CheckedListBox_SelectionChanged(ByVal sender As Object, ByVal e As Controls.SelectionChangedEventArgs)
        ' Recounts all items on each selection change; e.g. two checked columns give 2 and enable
        ' OK, while none disables it.
        _btnOK.IsEnabled = (Me.CheckedItemsCount <> 0)
    End Sub

    Private Sub CbHeaderRow_Checked(ByVal sender As Object, ByVal e As RoutedEventArgs)
        Me.AddTableHeaderRow = True
    End Sub

    Private Sub CbHeaderRow_Unchecked(ByVal sender As Object, ByVal e As RoutedEventArgs)
        Me.AddTableHeaderRow = False
    End Sub

#End Region

#Region "Private properties"
    Private ReadOnly Property CheckedItemsCount() As Integer
        Get
            Dim iCount As Integer = 0

            For Each item As CheckedListItem In _checkedListBox.Items
                If (item.IsChecked = True) Then
                    iCount += 1
                End If
            Next

            Return iCount
        End Get
    End Property
#End Region

#Region "Public properties"
    Public Property SelectedColumnNames() As System.Collections.Generic.List(Of String)
        Get
            Return m_SelectedColumnNames
        End Get
        Private Set(ByVal value As System.Collections.Generic.List(Of String))
            m_SelectedColumnNames = value
        End Set
    End Property
    Private m_SelectedColumnNames As System.Collections.Generic.List(Of String)

    Public Property AddTableHeaderRow() As Boolean
        Get
            Return m_AddTableHeaderRow
        End Get
        Private Set(ByVal value As Boolean)
            m_AddTableHeaderRow = value
        End Set
    End Property
    Private m_AddTableHeaderRow As Boolean

    Public Property BlockType() As BlockTemplateType
        Get
            Return m_BlockType
        End Get
        Private Set(ByVal value As BlockTemplateType)
            m_BlockType = value
        End Set
    End Property
    Private m_BlockType As BlockTemplateType

#End Region

End Class
