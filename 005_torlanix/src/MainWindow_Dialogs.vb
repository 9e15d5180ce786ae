' Dialogs of the text editor MainWindow (data relations, merge field choice, paste special), built in code.
Imports System.Data
Imports System.Windows.Controls

''' <summary>
''' Lists the relations of the data source and adds a relation between two tables' columns.
''' </summary>
Public Class EditDataRelationsDialog
    Inherits Window
    ''' <summary>
    ''' Holds the connection whose Data DataSet receives the new relations and which turns a chosen
    ''' table or view name into a DataTable through GetTable.
    ''' </summary>
    Private ReadOnly _dbCon As DbConnectionAdapter
    Private ReadOnly _list As New ListBox With {.Height = 150}
    ''' <summary>
    ''' The four combos form two pairs: the parent table with its column and the child table with
    ''' its column. Each column combo is refilled from its table combo.
    ''' </summary>
    Private ReadOnly _parent As New ComboBox, _parentCol As New ComboBox, _child As New ComboBox, _childCol As New ComboBox

    Public Sub New(ByVal dbCon As DbConnectionAdapter)
        _dbCon = dbCon
        Title = "Data Relations"
        Width = 420
        SizeToContent = SizeToContent.Height
        WindowStartupLocation = WindowStartupLocation.CenterOwner
        ' Tables come first and views follow, and both table combos share this one list instance.
        Dim names As New List(Of String)(dbCon.TableNames)
        names.AddRange(dbCon.ViewNames)
        _parent.ItemsSource = names
        _child.ItemsSource = names
        ' The handlers ignore their arguments. Each table change builds a new column list from
        ' ColumnNames, so the column choices always follow the table currently picked.
        AddHandler _parent.SelectionChanged, Sub() _parentCol.ItemsSource = ColumnNames(_parent)
        AddHandler _child.SelectionChanged, Sub() _childCol.ItemsSource = ColumnNames(_child)
        Dim add As New Button With {.Content = "Add"}
        AddHandler add.Click, AddressOf Add_Click
        ' IsCancel lets Escape or a click close the window when it is shown with ShowDialog, so no
        ' Click handler is needed.
        Dim close As New Button With {.Content = "Close", .IsCancel = True}
        Dim panel As New StackPanel With {.Margin = New Thickness(8)}
        For Each c As UIElement In New UIElement() {_list, New Label With {.Content = "Parent table / column"}, _parent, _parentCol, New Label With {.Content = "Child table / column"}, _child, _childCol, add, close}
            panel.Children.Add(c)
        Next
        Content = panel
        ' Fills the list once at construction so the existing relations show before anything is
        ' added.
        ShowRelations()
    End Sub

    ''' <summary>
    ''' Returns a new list on every call. The list is empty when GetTable gives Nothing for the
    ''' selected name or for no selection.
    ''' </summary>
    Private Function ColumnNames(ByVal combo As ComboBox) As List(Of String)
        Dim names As New List(Of String)
        Dim tbl As DataTable = _dbCon.GetTable(TryCast(combo.SelectedItem, String))
        If tbl IsNot Nothing Then
            For Each col As DataColumn In tbl.Columns
                names.Add(col.ColumnName)
            Next
        End If
        Return names
    End Function

    ''' <summary>
    ''' Each relation becomes one line built only from its first parent and child column. For
    ''' example, a relation from Customers.ID to Orders.CustomerID shows as "Customers.ID -&gt;
    ''' Orders.CustomerID", and any further column pairs are not shown.
    ''' </summary>
    Private Sub ShowRelations()
        _list.Items.Clear()
        For Each rel As DataRelation In _dbCon.Data.Relations
            _list.Items.Add(rel.ParentTable.TableName & "." & rel.ParentColumns(0).ColumnName & " -> " & rel.ChildTable.TableName & "." & rel.ChildColumns(0).ColumnName)
        Next
    End Sub

    Private Sub Add_Click(ByVal sender As Object, ByVal e As RoutedEventArgs)
        Dim p As DataTable = _dbCon.GetTable(TryCast(_parent.SelectedItem, String))
        Dim c As DataTable = _dbCon.GetTable(TryCast(_child.SelectedItem, String))
        ' Returns silently unless both tables and both columns are chosen.
        If p Is Nothing OrElse c Is Nothing OrElse _parentCol.SelectedItem Is Nothing OrElse _childCol.SelectedItem Is Nothing Then Return
        ' The DataSet checks the relation. If it is refused, for instance because the two columns
        ' have different types, its message is shown and the relations stay as they were.
        Try
            _dbCon.Data.Relations.Add(p.Columns(CStr(_parentCol.SelectedItem)), c.Columns(CStr(_childCol.SelectedItem)))
        Catch ex As Exception
            MessageBox.Show(ex.Message, MainWindow.ProductName, MessageBoxButton.OK, MessageBoxImage.Information)
        End Try
        ' Runs after a failed add too. The list then shows the unchanged relations.
        ShowRelations()
    End Sub
End Class

''' <summary>
''' Lets the user pick one column of a table as a merge field.
''' </summary>
Public Class MergeFieldSelectionDialog
    ''' <summary>
    ''' Returns True only after OK or a double-click with a column selected. selectedField is
    ''' written only in that case, and a Nothing table returns False without showing any window.
    ''' </summary>
    Public Shared Function ShowDialog(ByVal table As DataTable, ByRef selectedField As String, ByVal owner As Window) As Boolean
        If table Is Nothing Then Return False
        Dim list As New ListBox With {.Height = 200}
        For Each col As DataColumn In table.Columns
            list.Items.Add(col.ColumnName)
        Next
        Dim dlg As New Window With {.Title = table.TableName, .Width = 300, .SizeToContent = SizeToContent.Height, .Owner = owner, .WindowStartupLocation = WindowStartupLocation.CenterOwner}
        Dim ok As New Button With {.Content = "OK", .IsDefault = True}
        ' With nothing selected, OK sets DialogResult to False, which still closes the modal
        ' window, so the result is the same as Cancel.
        AddHandler ok.Click, Sub() dlg.DialogResult = (list.SelectedItem IsNot Nothing)
        ' A double-click with no item selected is ignored and the dialog stays open.
        AddHandler list.MouseDoubleClick, Sub() If list.SelectedItem IsNot Nothing Then dlg.DialogResult = True
        Dim panel As New StackPanel With {.Margin = New Thickness(8)}
        panel.Children.Add(list)
        panel.Children.Add(ok)
        panel.Children.Add(New Button With {.Content = "Cancel", .IsCancel = True})
        dlg.Content = panel
        ' Cancel, OK with no selection and the window's close box all end here with False.
        If dlg.ShowDialog() <> True Then Return False
        selectedField = CStr(list.SelectedItem)
        Return True
    End Function
End Class

''' <summary>
''' Lets the user choose the clipboard format to paste.
''' </summary>
Public Class PasteSpecial
    Inherits Window
    Private ReadOnly _list As New ListBox With {.Height = 150}

    Public Sub New()
        Title = "Paste Special"
        Width = 300
        SizeToContent = SizeToContent.Height
        WindowStartupLocation = WindowStartupLocation.CenterOwner
        ' The formats are read once, when the dialog is built. The list stays empty when no data
        ' object is returned, and later clipboard changes are not shown.
        Dim data As IDataObject = Clipboard.GetDataObject()
        If data IsNot Nothing Then
            For Each f As String In data.GetFormats()
                _list.Items.Add(f)
            Next
        End If
        Dim ok As New Button With {.Content = "OK", .IsDefault = True}
        ' OK closes with True even when no format is selected, so a caller must check SelectedItem
        ' for Nothing.
        AddHandler ok.Click, Sub() DialogResult = True
        Dim panel As New StackPanel With {.Margin = New Thickness(8)}
        panel.Children.Add(_list)
        panel.Children.Add(ok)
        panel.Children.Add(New Button With {.Content = "Cancel", .IsCancel = True})
        Content = panel
    End Sub

    Public Property TextControl As TXTextControl.WPF.TextControl

    ''' <summary>
    ''' Gives the chosen format name as stored in the list, or Nothing when none is selected.
    ''' </summary>
    Public ReadOnly Property SelectedItem As Object
        Get
            Return _list.SelectedItem
        End Get
    End Property
End Class
