' Computes lightning-protection figures in a WPF window with three independent calculations. The
' first gives a single rod's protection radius at a given height or, inversely, the rod height
' needed for a given radius. The second gives the protected height and width between two rods, and
' the third a building's expected annual lightning strikes. Each button handler reads its text
' boxes, maps a combo-box label to a number, writes results back into text boxes and shows them in
' a message box. The class fields are scratch values that each handler overwrites before use, so
' the handlers need no call order.
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Media
Imports System.Windows.Media.Effects

Public Class Window_FZBG_Tool

#Region "通知计算高度所使用的变量声明(避雷针多支)"
    ''将所有使用到的变量定义为全局变量 
    '文件编号:037
    '用途：窗口为“雷电防护”中“计算高度”和“计算宽度”，选择避雷针内的两个选项分别记录完成
#End Region
    ''' <summary>
    ''' Radius hr taken from the class combo box (30, 45 or 60). When the combo text matches none of
    ''' the labels, it keeps its previous value, which is 0 before any match; the square roots below
    ''' then get negative arguments and yield NaN.
    ''' </summary>
    Dim Hrr As Double       'hr表示避雷针的高度     
    Dim Hxx As Double       '被保护物的高度
    Dim Rxx As Double       '在hx高度保护半径rx
    Dim Hh As Double        '避雷针高度
    Dim ho As Double
    Dim dd As Double        '间距
    Dim r0 As Double
    Dim szrxx As Double        '在hx米高度上的保护半径
#Region "通用避雷针保护范围计算"
    '文件编号:038
#End Region
    ''' <summary>
    ''' Inputs for the strike-count calculation in Button2_Click. Lengths are in metres, and the
    ''' area result is converted to square kilometres.
    ''' </summary>
    Dim ll As Double        '建筑物长度（m）
    Dim ww As Double        '建筑物宽度（m）
    Dim tt As Double        '该地年平均雷暴日数
    Dim k1 As Double        '校正系数
    Dim n1 As Double        '建筑物的年预计雷击次数(次/)Strike times of the annual forecast for a lightning forecast
    Dim Ae As Double        '等效面积
    Dim ng As Double        '物所在地区雷击大地密度

    Dim yyh As Double '建筑物的高度H（m)
    ''' <summary>
    ''' With RadioButton1 checked, computes the radius rx at height hx and the ground radius ro from
    ''' rod height h. Otherwise, and only with RadioButton2 checked, it inverts the same formula to
    ''' get the rod height from rx and hx.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles Button1.Click
        Dim strr As String

        If RadioButton1.IsChecked = True Then
            If H.Text = "" Then MsgBox("请输入避雷针高度", vbCritical, "错误") : H.Focus() : Exit Sub
            Hh = H.Text

            If Hx.Text = "" Then MsgBox("输入建筑物高度", vbCritical, "错误") : Hx.Focus() : Exit Sub
            Hxx = Hx.Text

            strr = ComboBox1.Text
            Select Case strr
                Case Is = "一类，Hr=30m"
                    Hrr = 30
                Case Is = "二类，hr=45m"
                    Hrr = 45
                Case Is = "三类，hr=60m"
                    Hrr = 60
            End Select

            ' rx = sqrt(h(2hr−h)) − sqrt(hx(2hr−hx)). Example: h=30, hx=10 and hr=60 give
            ' sqrt(2700) − sqrt(1100) ≈ 51.96 − 33.17 = 18.80 m, and ro ≈ 51.96 m.
            rx.Text = Math.Sqrt(Hh * (2 * Hrr - Hh)) - Math.Sqrt(Hxx * (2 * Hrr - Hxx))
            ro.Text = Math.Sqrt(Hh * (2 * Hrr - Hh))

            MsgBox("高度为 " + CStr(Hh) + "米的单支避雷针在高度为 " + CStr(Hxx) + "米上的保护半径为 " + rx.Text + "米。", vbInformation, "计算高度")
        Else
            If rx.Text = "" Then MsgBox("输入避雷针在hx高度保护半径rx:") : rx.Focus() : Exit Sub
            Rxx = rx.Text
            If Hx.Text = "" Then MsgBox("输入被保护物的高度Hx;") : Hx.Focus() : Exit Sub
            Hxx = Hx.Text

            strr = ComboBox1.Text
            Select Case strr
                Case Is = "一类，Hr=30m"
                    Hrr = 30
                Case Is = "二类，hr=45m"
                    Hrr = 45
                Case Is = "三类，hr=60m"
                    Hrr = 60
            End Select

            If RadioButton2.IsChecked = True Then

                ' Solves sqrt(h(2hr−h)) = rx + sqrt(hx(2hr−hx)) for h. Calling the right side S, h
                ' = hr − sqrt(hr² − S²), the smaller root, written in doubled form and halved on
                ' the next line. Example: rx=18.80, hx=10 and hr=60 give S² ≈ 2700, so h = 60 − 30
                ' = 30, which recovers the forward case. When S exceeds hr, h becomes NaN.
                Hh = 2 * Hrr - Math.Sqrt(4 * Hrr * Hrr - 4 * (Rxx * Rxx + 2 * Rxx * Math.Sqrt(Hxx * (2 * Hrr - Hxx)) + Hxx * (2 * Hrr - Hxx)))
                Hh = Hh / 2
                H.Text = Hh

                MsgBox("要保护高度为 " + CStr(Hxx) + "米的建筑物，需要高度为 " + CStr(Hh) + "米的避雷针进行保护 。", vbInformation, "计算高度")
            End If
        End If

    End Sub
#Region "两根避雷针中间距离"
    '文件编号:039
#End Region
    ''' <summary>
    ''' 根据选择的避雷针类型，确认hr值，计算两支避雷针中间的保护高度和保护宽度
    ''' </summary>
    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles Button3.Click
        Dim strr As String
        strr = szhr.Text
        Select Case strr
            Case Is = "一类，Hr=30m"
                Hrr = 30
            Case Is = "二类，hr=45m"
                Hrr = 45
            Case Is = "三类，hr=60m"
                Hrr = 60
        End Select

        If szd.Text = "" Then MsgBox("输入两支避雷针间距", MsgBoxStyle.Information, "提示") : szd.Focus() : Exit Sub
        dd = szd.Text

        If szh.Text = "" Then MsgBox("输入避雷针高度", MsgBoxStyle.Information, "提示") : szh.Focus() : Exit Sub
        Hh = szh.Text

        If szhx.Text = "" Then MsgBox("输入被保护建筑物高度", MsgBoxStyle.Information, "提示") : szhx.Focus() : Exit Sub
        Hxx = szhx.Text

        ' r0 holds twice the ground radius Ro, so the test below is D ≥ 2Ro. Example: h=30 and
        ' hr=60 give Ro ≈ 51.96 and r0 ≈ 103.92.
        r0 = 2 * Math.Sqrt(Hh * (2 * Hrr - Hh))

        ' Rods this far apart are treated as single rods, so the result is the single-rod radius
        ' at hx, and hx1 keeps its old text.
        If dd >= r0 Then
            szrxx = Math.Sqrt(Hh * (2 * Hrr - Hh)) - Math.Sqrt(Hxx * (2 * Hrr - Hxx))
            szrx.Text = Math.Round(szrxx, 4)
            MsgBox("当D ≥2Ro时，应按单支避雷针方法计算高度在 " + CStr(Hh) + "米的避雷针在高度为 " + CStr(Hxx) + "米上的保护半径为 " + szrx.Text + "米。", vbInformation, "计算高度")
        Else
            ' ho is the protected height midway between the rods. Example: hr=60, h=30 and D=60
            ' give 60 − sqrt(900+900) ≈ 17.57. With hx=10 and ho used as an imaginary rod, the
            ' width is sqrt(17.57·102.43) − 33.17 ≈ 9.26 m.
            ho = Hrr - Math.Sqrt((Hrr - Hh) ^ 2 + (dd / 2) ^ 2)
            szrxx = Math.Sqrt(ho * (2 * Hrr - ho)) - Math.Sqrt(Hxx * (2 * Hrr - Hxx))
            szrx.Text = Math.Round(szrxx, 4)
            hx1.Text = Math.Round(ho, 4)
            MsgBox("当D <2Ro时，应按双支避雷针方法计算hx保护上边的保护高度为" + CStr(ho) + "米,以hx米为假想避雷针保护宽度rx " + szrx.Text + "米。", vbInformation, "计算高度")

        End If


    End Sub
#Region "建筑物雷击次数"

    '文件编号:040

#End Region
    ''' <summary>
    ''' Estimates expected annual strikes as N = k·Ng·Ae from the correction-factor label, the
    ''' building's length, width and height, and the thunderstorm days.
    ''' </summary>
    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles Button2.Click

#Region "变量定义"
        Dim strr As String

#End Region

#Region "校正系数的定义"
        strr = k.Text

        ' Text matching none of the labels leaves k1 at its previous value, which is 0 before the
        ' first match and makes N equal 0.
        Select Case strr
            Case Is = "一般，K=1"
                k1 = 1
            Case Is = "水边、风口、潮湿，K=1.5"
                k1 = 1.5
            Case Is = "金属屋面砖木结构，K=1.7"
                k1 = 1.7
            Case Is = "旷野孤立，K=2"
                k1 = 2
        End Select
#End Region

        If L.Text = "" Then MsgBox("建筑物长度不能为空!", MsgBoxStyle.Information, "提示") : Exit Sub
        ll = L.Text

        If W.Text = "" Then MsgBox("建筑物宽度不能为空!", MsgBoxStyle.Information, "提示") : Exit Sub
        ww = W.Text

        If YH.Text = "" Then MsgBox("建筑物高度不能为空!", MsgBoxStyle.Information, "提示") : Exit Sub
        yyh = YH.Text

        If Td.Text = "" Then MsgBox("输入雷暴日天数", vbCritical, "错误") : Td.Focus() : Exit Sub

        tt = Td.Text

        ' Below 100 m the side strip width is sqrt(H(200−H)); from 100 m on it is H. Both forms
        ' agree at H=100, so the switch is continuous. The factor 1e-6 turns square metres into
        ' square kilometres. Example: L=50, W=20 and H=30 give 1000 + 140·71.41 + π·5100 ≈ 27020
        ' m², so Ae ≈ 0.0270.
        If yyh < 100 Then
            Ae = (ll * ww + 2 * (ll + ww) * Math.Sqrt(yyh * (200 - yyh)) + Math.PI * yyh * (200 - yyh)) * 0.000001
        Else
            Ae = (ll * ww + 2 * yyh * (ll + ww) + Math.PI * (yyh ^ 2)) * 0.000001
        End If

        ' Ground flash density is 0.1 per thunderstorm day. With Td=40 and k=1, the example above
        ' gives Ng=4 and N ≈ 0.108.
        ng = 0.1 * tt

        n1 = k1 * ng * Ae

        n11.Text = n1
    End Sub
    ''' <summary>
    ''' IsHitTestVisible blocks only mouse input. In radius mode ro and rx are outputs and H is an
    ''' input.
    ''' </summary>
    Private Sub RadioButton1_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles RadioButton1.Click
        If RadioButton1.IsChecked = True Then
            ro.IsHitTestVisible = False
            rx.IsHitTestVisible = False
            H.IsHitTestVisible = True
        Else
            ro.IsHitTestVisible = True
            rx.IsHitTestVisible = True

        End If
    End Sub

    ''' <summary>
    ''' In height mode rx becomes an input and H an output. This branch does not compute ro, so that
    ''' box stays non-interactive.
    ''' </summary>
    Private Sub RadioButton2_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles RadioButton2.Click
        If RadioButton2.IsChecked = True Then
            ro.IsHitTestVisible = False
            rx.IsHitTestVisible = True
            H.IsHitTestVisible = False

        Else
            ro.IsHitTestVisible = True
            H.IsHitTestVisible = True
        End If
    End Sub

    ''' <summary>
    ''' Styles the window border and title bar, then sets the mouse-input state of the boxes to
    ''' match the radio buttons.
    ''' </summary>
    Private Sub Window_Tool_Loaded(sender As System.Object, e As System.Windows.RoutedEventArgs) Handles Me.Loaded
        StyleValue = Me
        ZT_Style(StyleValue)
        Border_Main.CornerRadius = New CornerRadius(3)
        Border_Main.Margin = New Thickness(1)
        Border_Main.BorderThickness = New Thickness(1)

        Border_Main.Effect = New DropShadowEffect With {.BlurRadius = "5", .Color = Color.FromArgb(255, 255, 255, 255), .Direction = "0", .ShadowDepth = "1"}

        CreateWindowTitleBar1(Me, grid_main, Nothing, Nothing, "", 0, 2, Nothing, Nothing, "0", 35, "更改操作员密码", Nothing, "0")

        ' Only Button3_Click writes hx1 and szrx, so these boxes are kept from mouse editing.
        hx1.IsHitTestVisible = False
        szrx.IsHitTestVisible = False

        ' Repeats RadioButton1_Click so the boxes match the mode the window opens in.
        If RadioButton1.IsChecked = True Then
            ro.IsHitTestVisible = False
            rx.IsHitTestVisible = False
            H.IsHitTestVisible = True
        Else
            ro.IsHitTestVisible = True
            rx.IsHitTestVisible = True
        End If
    End Sub

    Private Sub TabControl1_SelectionChanged(ByVal sender As System.Object, ByVal e As System.Windows.Controls.SelectionChangedEventArgs) Handles TabControl1.SelectionChanged

    End Sub

    ''' <summary>
    ''' Each numeric box routes TextChanged to Isnumber. Boxes that the handlers fill with results,
    ''' such as rx, H, hx1 and szrx, are checked the same way when those results are written.
    ''' </summary>
    Private Sub L_TextChanged(ByVal sender As System.Object, ByVal e As System.Windows.Controls.TextChangedEventArgs) Handles L.TextChanged
        Isnumber(L)
    End Sub
    Private Sub Isnumber(ByVal box As TextBox)
        ' The last character typed and the whole text are checked. A trailing "." that still forms
        ' a number and empty text are let through, so partial input like "12." and a cleared box
        ' pass. Clearing the box raises TextChanged again, and that call passes on the empty case.
        If Char.IsNumber(Microsoft.VisualBasic.Right(box.Text, 1)) = False Or (box.Text <> "" And Not IsNumeric(box.Text)) Then
            If (Microsoft.VisualBasic.Right(box.Text, 1) = "." And IsNumeric(box.Text)) Or box.Text = "" Then
            Else
                MsgBox("您输入了非数字的字符，请重新输入！", MsgBoxStyle.Critical, "提示")
                box.Text = ""
                box.Focus()
            End If
        End If
    End Sub

    Private Sub W_TextChanged(ByVal sender As System.Object, ByVal e As System.Windows.Controls.TextChangedEventArgs) Handles W.TextChanged
        Isnumber(W)
    End Sub

    Private Sub YH_TextChanged(ByVal sender As System.Object, ByVal e As System.Windows.Controls.TextChangedEventArgs) Handles YH.TextChanged
        Isnumber(YH)
    End Sub

    Private Sub Td_TextChanged(ByVal sender As System.Object, ByVal e As System.Windows.Controls.TextChangedEventArgs) Handles Td.TextChanged
        Isnumber(Td)
    End Sub

    Private Sub H_TextChanged(ByVal sender As System.Object, ByVal e As System.Windows.Controls.TextChangedEventArgs) Handles H.TextChanged
        Isnumber(H)
    End Sub

    Private Sub Hx_TextChanged(ByVal sender As System.Object, ByVal e As System.Windows.Controls.TextChangedEventArgs) Handles Hx.TextChanged
        Isnumber(Hx)
    End Sub

    Private Sub ro_TextChanged(ByVal sender As System.Object, ByVal e As System.Windows.Controls.TextChangedEventArgs) Handles ro.TextChanged
        Isnumber(ro)
    End Sub

    Private Sub rx_TextChanged(ByVal sender As System.Object, ByVal e As System.Windows.Controls.TextChangedEventArgs) Handles rx.TextChanged
        Isnumber(rx)
    End Sub

    Private Sub szh_TextChanged(ByVal sender As System.Object, ByVal e As System.Windows.Controls.TextChangedEventArgs) Handles szh.TextChanged
        Isnumber(szh)
    End Sub

    Private Sub szhx_TextChanged(ByVal sender As System.Object, ByVal e As System.Windows.Controls.TextChangedEventArgs) Handles szhx.TextChanged
        Isnumber(szhx)
    End Sub

    Private Sub szd_TextChanged(ByVal sender As System.Object, ByVal e As System.Windows.Controls.TextChangedEventArgs) Handles szd.TextChanged
        Isnumber(szd)
    End Sub

    Private Sub hx1_TextChanged(ByVal sender As System.Object, ByVal e As System.Windows.Controls.TextChangedEventArgs) Handles hx1.TextChanged
        Isnumber(hx1)
    End Sub

    Private Sub szrx_TextChanged(ByVal sender As System.Object, ByVal e As System.Windows.Controls.TextChangedEventArgs) Handles szrx.TextChanged
        Isnumber(szrx)
    End Sub
End Class
