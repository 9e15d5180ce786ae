' Toggles five filter inputs from their paired checkboxes: checking a box lets the mouse reach its
' text box or combo box, and unchecking blocks the mouse again and clears the entry. Each handler
' touches only its own pair and shares no state.
Imports System.Data.SqlClient
Imports System.Windows.Forms
Imports C1.WPF.FlexGrid
Imports C1.C1Excel
Imports Microsoft.Win32
Imports System.Data.OleDb
Imports System.Windows
Imports System.Math
Imports MapInfo
Partial Public Class Window_FLDQJC_Map2
    Inherits System.Windows.Window

    ''' <summary>
    ''' IsChecked is a nullable Boolean, so an indeterminate (Nothing) state matches neither branch
    ''' and leaves the text box as it was.
    ''' </summary>
    Private Sub CheckBox3_Click(sender As Object, e As RoutedEventArgs) Handles CheckBox3.Click
        If CheckBox3.IsChecked = True Then
            TextBox3.IsHitTestVisible = True
        ElseIf CheckBox3.IsChecked = False Then
            Me.TextBox3.IsHitTestVisible = False
            TextBox3.Text = Nothing
        End If
    End Sub

    ''' <summary>
    ''' Same pattern for ComboBox1; only hit testing changes, so the combo box stays visible while
    ''' it ignores the mouse.
    ''' </summary>
    Private Sub CheckBox4_Click(sender As Object, e As RoutedEventArgs) Handles CheckBox4.Click
        If CheckBox4.IsChecked = True Then
            ComboBox1.IsHitTestVisible = True
        ElseIf CheckBox4.IsChecked = False Then
            Me.ComboBox1.IsHitTestVisible = False
            ComboBox1.Text = Nothing
        End If
    End Sub

    Private Sub CheckBox5_Click(sender As Object, e As RoutedEventArgs) Handles CheckBox5.Click
        If CheckBox5.IsChecked = True Then
            ComboBox2.IsHitTestVisible = True
        ElseIf CheckBox5.IsChecked = False Then
            Me.ComboBox2.IsHitTestVisible = False
            ComboBox2.Text = Nothing
        End If
    End Sub

    Private Sub CheckBox6_Click(sender As Object, e As RoutedEventArgs) Handles CheckBox6.Click
        If CheckBox6.IsChecked = True Then
            ComboBox3.IsHitTestVisible = True
        ElseIf CheckBox6.IsChecked = False Then
            Me.ComboBox3.IsHitTestVisible = False
            ComboBox3.Text = Nothing
        End If
    End Sub

    ''' <summary>
    ''' Pairs CheckBox7 with TextBox6, so box and field numbers do not line up here.
    ''' </summary>
    Private Sub CheckBox7_Click(sender As Object, e As RoutedEventArgs) Handles CheckBox7.Click
        If CheckBox7.IsChecked = True Then
            TextBox6.IsHitTestVisible = True
        ElseIf CheckBox7.IsChecked = False Then
            Me.TextBox6.IsHitTestVisible = False
            TextBox6.Text = Nothing
        End If
    End Sub

End Class
