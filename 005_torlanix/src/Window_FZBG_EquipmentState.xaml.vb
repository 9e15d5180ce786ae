' Lets the user confirm how a piece of equipment is checked in, and reports the result through
' shared variables outside the class. One path accepts a typed or picked problem description and
' sets strState to "0". The other path takes a scanned barcode that matches strBarCode, or a click
' on Button1, and sets strState to "1". On either path DialogResult becomes True.
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Input
Imports System.Data.SqlClient
Imports System.Data.OleDb
Partial Public Class Window_FZBG_EquipmentState
    '声明一个窗体对象
    Public strPage_FZBG_EquipmentsState As Page_FZBG_Equipment = Nothing
    Private Sub Button_OK_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles Button_OK.Click
        Dim intForm As Object
        Try
            '获取并判断提交的信息内容
            intForm = MsgBox("确定入库吗?", MsgBoxStyle.Question + MsgBoxStyle.YesNo, "提示")
            If intForm = MsgBoxResult.Yes Then
                ' Len counts characters, so a four-character description is rejected and the
                ' dialog stays open.
                If Len(TextBox_EquipmentState.Text) < 5 Then
                    intForm = MsgBox("问题描述不能少于5个字！", MsgBoxStyle.Information, "提示")
                    Exit Sub
                End If
                ' Setting DialogResult on a modal WPF window closes it, but the rest of this
                ' handler still runs, so the values below are set before the caller reads them.
                Me.DialogResult = True
                '获取参数，2011版遗留
                EquipmentState = Me.TextBox_EquipmentState.Text
                Equipment_CleanDegree = ""
                ' "0" marks the described-problem path, so callers can tell it apart from the "1"
                ' set by the scan and button paths.
                strState = "0"
            End If
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            intForm = MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SYS_IsRegister.SoftWare_Name)
        End Try
    End Sub
    Private Sub Button_Cancel_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles Button_Cancel.Click
        Try
            Me.DialogResult = False
            Me.Close()
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            Dim intForm As Object
            intForm = MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SYS_IsRegister.SoftWare_Name)
        End Try
    End Sub
    Private Sub Window_FZBG_EquipmentState_Loaded(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs) Handles Me.Loaded
        StyleValue = Me
        Call ZT_Style(StyleValue)
        Border_Main.CornerRadius = New CornerRadius(3)
        Border_Main.Margin = New Thickness(1)
        Border_Main.BorderThickness = New Thickness(1)
        Border_Main.Effect = New System.Windows.Media.Effects.DropShadowEffect() With {.BlurRadius = "5", .Color = System.Windows.Media.Color.FromArgb(255, 255, 255, 255), .Direction = "0", .ShadowDepth = "1"}
        Call CreateWindowTitleBar1(Me, grid_main, Nothing, Nothing, "", 0, 2, Nothing, Nothing, 0, 35, "仪器、装备入库状态确认", Nothing, "0")
        TextBox_BarCode_OK.Text = ""
        ' Focus goes to the barcode box so that a scanner's input lands there at once.
        TextBox_BarCode_OK.Focus()
    End Sub
    '存在的问题改变
    Private Sub ComboBox_WT_DropDownClosed(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBox_WT.DropDownClosed
        If ComboBox_WT.Text = "请选择存在的问题描述" Then
            Exit Sub
        End If
        If Len(TextBox_EquipmentState.Text) = 0 Then
            TextBox_EquipmentState.Text = ComboBox_WT.Text
        Else
            ' A full-width semicolon separates entries, so text "A" followed by a pick of "B"
            ' gives "A；B".
            TextBox_EquipmentState.Text = TextBox_EquipmentState.Text & "；" & ComboBox_WT.Text
        End If
    End Sub
    Private Sub TextBox_BarCode_OK_TextChanged(ByVal sender As System.Object, ByVal e As System.Windows.Controls.TextChangedEventArgs) Handles TextBox_BarCode_OK.TextChanged
        '输完后跳转
        If Len(TextBox_BarCode_OK.Text) > 12 Then
            If TextBox_BarCode_OK.Text = strBarCode Then
                strState = "1" '入库
                Me.DialogResult = True : Me.Close()
            End If
        End If
    End Sub
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles Button1.Click
        strState = "1" '入库
        Me.DialogResult = True : Me.Close()
    End Sub

    Private Sub ComboBox_WT_SelectionChanged(ByVal sender As System.Object, ByVal e As System.Windows.Controls.SelectionChangedEventArgs) Handles ComboBox_WT.SelectionChanged

    End Sub
End Class
