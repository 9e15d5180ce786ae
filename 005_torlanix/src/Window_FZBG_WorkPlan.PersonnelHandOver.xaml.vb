' Opens the new-work tab with a person's name and id that another window left in shared fields,
' then empties those fields.
Imports System.Data.SqlClient
Imports TORLANIX.FZDWGL

Partial Public Class Window_FZBG_WorkPlan
    Inherits System.Windows.Window
    Implements System.Windows.Markup.IComponentConnector


    '个人工作安排传过来的值







    Private Sub C_Time()

        ' Runs only when both name and id are non-empty.
        If Window_OperatorState.Per_Name <> "" And Window_OperatorState.Per_NameGuid <> "" Then

            Me.TabItem_CreatPW.Visibility = Windows.Visibility.Visible
            Me.TabItem_CreatPW.Focus()
            Me.TabItem_CreatPW.IsSelected = True
            Me.TabItem_Assisting.Visibility = Windows.Visibility.Collapsed
            Me.TabItem_CarriedOut.Visibility = Windows.Visibility.Collapsed
            Me.TabItem_Done.Visibility = Windows.Visibility.Collapsed
            Me.TabItem_ToDo.Visibility = Windows.Visibility.Collapsed

            isaddoredit_1 = "1"

            Button_NewAddWork_Click(Nothing, Nothing)
            ' Written after the new-work call, so these values are the last ones set.
            Me.TextBox_UserName.Text = Window_OperatorState.Per_Name
            PersonnelID = Window_OperatorState.Per_NameGuid


            ' Emptied so that a later call does nothing until new values are supplied.
            Window_OperatorState.Per_Name = ""
            Window_OperatorState.Per_NameGuid = ""

        End If
    End Sub


End Class
