' Estimates lightning strike risk for a building and grades the protection level it needs. Button1
' reads the dimensions, the thunderstorm days and six factor boxes. It computes the expected
' strikes on the building (n1), the strikes on incoming services (n2) and the tolerable count
' (NC), then writes a graded report into TextBox2. The combo box handlers and Window_Loaded set K1
' and the C1–C6 boxes, and the ds handlers set ds33/ds44/ds66. Button1 only reads these fields, so
' they must hold values before the click. Every numeric box's TextChanged runs zf, which clears
' non-numeric text.
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Media
Imports System.Windows.Media.Effects

Public Class Window_FXPG_Tool
    ''' <summary>
    ''' Result is in km²: the m² area from ll, ww and hh is multiplied by 1e-6 in Button1_Click.
    ''' </summary>
    Dim Ae As Double    '截收面积A
    Dim Ng As Double    '地面落雷密度Ng
    Dim ll As Double    '建筑物长度
    Dim ww As Double    '建筑物宽度
    Dim hh As Double    '建筑物高度
    Dim tt As Double    '区域雷暴日
    ''' <summary>
    ''' Set only by the ComboBox1 selection code; if the combo text matches no case it stays 0,
    ''' which makes n1 zero.
    ''' </summary>
    Dim K1 As Double
    Dim K As Double
    ''' <summary>
    ''' Divisor of NC; a zero sum makes NC +Infinity under Double division, so the report takes the
    ''' no-protection branch.
    ''' </summary>
    Dim C As Double    '系统因子和

    Dim Ae11 As Double    '在建筑物上的截收面积面积1
    Dim Ae2 As Double   '在建筑物上的截收面积面积2
    Dim Ae3 As Double   '在建筑物上的截收面积面积3
    Dim Ae4 As Double   '在建筑物上的截收面积面积4
    Dim Ae5 As Double   '在建筑物上的截收面积面积5
    Dim Ae6 As Double   '在建筑物上的截收面积面积6
    ''' <summary>
    ''' Set only by the ds TextChanged handlers; if those boxes never change, they stay 0 and Ae3,
    ''' Ae4 and Ae6 become zero.
    ''' </summary>
    Dim ds33 As Double
    Dim ds44 As Double
    Dim ds66 As Double

    Dim N3 As Double    '总的雷击次数
    Dim NC As Double    '电子设备可接收到的最大雷击次数
    Dim n1 As Double    '建筑物上直接雷击的雷击次数
    Dim n2 As Double    '入户设施上直接雷击的雷击次数
    Dim E1 As Double    '设备损失率

    Private Sub Button1_Click(sender As System.Object, e As System.Windows.RoutedEventArgs) Handles Button1.Click
        If L.Text = "" Then MsgBox("建筑物长度不能为空!", MsgBoxStyle.Information, "提示") : Exit Sub
        ll = L.Text '建筑物长度
        If W.Text = "" Then MsgBox("建筑物宽度不能为空!", MsgBoxStyle.Information, "提示") : Exit Sub
        ww = W.Text ' 建筑物宽度
        If H.Text = "" Then MsgBox("建筑物高度不能为空!", MsgBoxStyle.Information, "提示") : Exit Sub
        hh = H.Text '建筑物高度
        If Td.Text = "" Then MsgBox("输入雷暴日天数", MsgBoxStyle.Critical, "错误") : Td.Focus() : Exit Sub
        tt = Td.Text '雷暴日天数
        K = K1
        ' Example: ll=20, ww=10, hh=10 gives hh*(200-hh)=1900 and sqrt≈43.59, so 200 + 2*30*43.59
        ' + π*1900 ≈ 200+2615+5969 = 8784 m², which is ≈0.00878 km². Heights above 200 make the
        ' square-root argument negative, and Math.Sqrt then returns NaN.
        Ae = (ll * ww + 2 * (ll + ww) * Math.Sqrt(hh * (200 - hh)) + Math.PI * hh * (200 - hh)) * 0.000001#
        ' Example: tt=40 gives 40^1.3≈121.0, so Ng≈2.90.
        Ng = 0.024 * (tt) ^ 1.3
        ' With K=1 and the example above, n1 ≈ 2.90*0.00878 ≈ 0.0255.
        n1 = K * Ng * Ae
        ' CDbl throws on an empty box, and zf allows a box to be empty, so every factor box must
        ' hold a number here.
        C = CDbl(Me.C1.Text) + CDbl(C2.Text) + CDbl(C3.Text) + CDbl(C4.Text) + CDbl(C5.Text) + CDbl(C6.Text)
        ' 5.8*10^-1.5 ≈ 0.1834; with all six factors at 1.0 (C=6), NC ≈ 0.0306.
        NC = 5.8 * 10 ^ (-1.5) / C

        '*****入户设施
        If l1.Text = "" Then l1.Text = "0.0" : Ae11 = 0 Else Ae11 = (2000 * l1.Text * 0.000001#)
        If l2.Text = "" Then l2.Text = "0.0" : Ae2 = 0 Else Ae2 = (500 * l2.Text * 0.000001#)
        If l3.Text = "" Then l3.Text = "0.0" : Ae3 = 0 Else Ae3 = (2 * ds33 * l3.Text * 0.000001#)
        If l4.Text = "" Then l4.Text = "0.0" : Ae4 = 0 Else Ae4 = (0.1 * ds44 * l4.Text * 0.000001#)
        If l5.Text = "" Then l5.Text = "0.0" : Ae5 = 0 Else Ae5 = (2000 * l5.Text * 0.000001#)
        If l6.Text = "" Then l6.Text = "0.0" : Ae6 = 0 Else Ae6 = (2 * ds66 * l6.Text * 0.000001#)

        ' Recomputes the ground flash density inline; 0.024*tt^1.3 equals Ng. With l1=100 only, n2
        ' ≈ 2.90*0.2 = 0.58.
        n2 = 0.024 * (Math.Pow(tt, 1.3)) * (Ae11 + Ae2 + Ae3 + Ae4 + Ae5 + Ae6)

        N3 = n1 + n2
        ' Example: N3 ≈ 0.0255+0.58 = 0.6055, so E1 ≈ 1 - 0.0306/0.6055 ≈ 0.9495, which selects
        ' grade B.
        E1 = 1 - NC / N3

        ' The report strings reuse these 4-decimal rounded texts, not the raw doubles.
        n11.Text = Math.Round(n1, 4)
        N22.Text = Math.Round(n2, 4)
        ncc.Text = Math.Round(NC, 4)
        ' Grading runs only when N3 exceeds NC. Since NC is positive, E1 then lies between 0 and
        ' 1, and the four branches cover that whole range.
        If N3 > NC Then
            If E1 > 0.98 Then
                ' TextBox1 supplies the building name; vbCr separates the four numbered report
                ' lines.
                TextBox2.Text = "1、建（构）筑物：<" & TextBox1.Text & ">年预计雷击次数为：" & n11.Text & "次/(km2•a)。" & vbCr & "2、入户设施预计雷击次数为：" & N22.Text & "次/(km2•a)。" & vbCr & "3、电子设备可接受的最大平均雷击次数为：" & ncc.Text & "次/(km2•a)。" & vbCr & "4、" & TextBox1.Text & "，" & "E ＞ 0.98,应采用A级防护。"
            ElseIf 0.9 < E1 AndAlso E1 <= 0.98 Then
                TextBox2.Text = "1、建（构）筑物：<" & TextBox1.Text & ">年预计雷击次数为：" & n11.Text & "次/(km2•a)。" & vbCr & "2、入户设施预计雷击次数为：" & N22.Text & "次/(km2•a)。" & vbCr & "3、电子设备可接受的最大平均雷击次数为：" & ncc.Text & "次/(km2•a)。" & vbCr & "4、" & TextBox1.Text & "，" & "0.90 ＜ E ≤ 0.98,应采用B级防护。"
            ElseIf 0.8 < E1 AndAlso E1 <= 0.9 Then
                TextBox2.Text = "1、建（构）筑物：<" & TextBox1.Text & ">年预计雷击次数为：" & n11.Text & "次/(km2•a)。" & vbCr & "2、入户设施预计雷击次数为：" & N22.Text & "次/(km2•a)。" & vbCr & "3、电子设备可接受的最大平均雷击次数为：" & ncc.Text & "次/(km2•a)。" & vbCr & "4、" & TextBox1.Text & "，" & "0.80 ＜ E ≤ 0.90,应采用C级防护。"
            ElseIf E1 <= 0.8 Then
                TextBox2.Text = "1、建（构）筑物：<" & TextBox1.Text & ">年预计雷击次数为：" & n11.Text & "次/(km2•a)。" & vbCr & "2、入户设施预计雷击次数为：" & N22.Text & "次/(km2•a)。" & vbCr & "3、电子设备可接受的最大平均雷击次数为：" & ncc.Text & "次/(km2•a)。" & vbCr & "4、" & TextBox1.Text & "，" & "E ≤ 0.8,应采用D级防护。"
            End If

        Else
            ' Reached when N3 ≤ NC, including when NC is infinite.
            TextBox2.Text = "1、建（构）筑物：<" + TextBox1.Text + ">年预计雷击次数为：" + n11.Text + "次/(km2•a)。" + vbCr + "2、入户设施预计雷击次数为：" + N22.Text + "次/(km2•a)。" + vbCr + "3、电子设备可接受的最大平均雷击次数为：" + ncc.Text + "次/(km2•a)。" + vbCr + "4、" + TextBox1.Text + "" + "可不安装雷电防护装置。"
        End If


    End Sub

    ''' <summary>
    ''' Only refreshes tt, and Button1 re-reads Td anyway. An empty box shows a message but keeps
    ''' the old tt and does not refocus.
    ''' </summary>
    Private Sub Td_LostFocus(sender As System.Object, e As System.Windows.RoutedEventArgs) Handles Td.LostFocus
        If Td.Text = "" Then
            MsgBox("输入雷暴日天数", MsgBoxStyle.Critical, "错误")
            Exit Sub
        Else
            tt = Td.Text
        End If
    End Sub


    ''' <summary>
    ''' Maps the exact item text to K1; any other text leaves K1 unchanged.
    ''' </summary>
    Private Sub ComboBox1_DropDownClosed(sender As Object, e As System.EventArgs) Handles ComboBox1.DropDownClosed
        Select Case ComboBox1.Text
            Case "一般，K=1"
                K1 = 1
            Case "水边、风口、潮湿，K=1.5"
                K1 = 1.5
            Case "金属屋面砖木结构，K=1.7"
                K1 = 1.7
            Case "旷野孤立，K=2"
                K1 = 2
        End Select
    End Sub

    ''' <summary>
    ''' Styles the border, builds the title bar and hides Grid1. It then applies each combo box's
    ''' initial text to K1 and C1–C6, so the factors match the preselected items before any dropdown
    ''' is used.
    ''' </summary>
    Private Sub Window_Loaded(sender As System.Object, e As System.Windows.RoutedEventArgs) Handles MyBase.Loaded
        StyleValue = Me
        ZT_Style(StyleValue)
        Me.Border_Main.CornerRadius = New CornerRadius(3)
        Me.Border_Main.Margin = New Thickness(1)
        Me.Border_Main.BorderThickness = New Thickness(1)
        Dim MyDropShadowEffect As New DropShadowEffect()
        ' String values here are implicitly converted to the Double properties.
        MyDropShadowEffect.BlurRadius = "5"
        MyDropShadowEffect.Color = Color.FromArgb(255, 255, 255, 255)
        MyDropShadowEffect.Direction = "0"
        MyDropShadowEffect.ShadowDepth = "1"
        Me.Border_Main.Effect = MyDropShadowEffect
        Call CreateWindowTitleBar1(Me, grid_main, Nothing, Nothing, "", 0, 2, Nothing, Nothing, 0, 35, "雷电灾害风险评估计算", Nothing, "0")
        Grid1.Visibility = Visibility.Hidden
        Select Case ComboBox1.Text
            Case "一般，K=1"
                K1 = 1
            Case "水边、风口、潮湿，K=1.5"
                K1 = 1.5
            Case "金属屋面砖木结构，K=1.7"
                K1 = 1.7
            Case "旷野孤立，K=2"
                K1 = 2
        End Select

        Select Case ComboBox2.Text
            Case "屋顶和主体均为金属，C1=0.5"
                ' Numbers assigned to Text become strings; the whole values are written as
                ' literals such as "1.0", because 1.0 as a Double would display as "1".
                Me.C1.Text = 0.5
            Case "屋顶和主体均为钢混，C1=1.0"
                Me.C1.Text = "1.0"
            Case "砖混结构，C1=1.5"
                Me.C1.Text = 1.5
            Case "砖木结构，C1=2.0"
                Me.C1.Text = "2.0"
            Case "木结构，C1=2.5"
                Me.C1.Text = 2.5
        End Select

        Select Case ComboBox3.Text
            Case "等电位、接地、屏蔽较完善，C2=2.5"
                C2.Text = 2.5
            Case "使用架空线缆的设备，C2=1.0"
                C2.Text = "1.0"
            Case "集成化程度较高低电压微电流设备，C2=3.0"
                C2.Text = "3.0"
        End Select

        Select Case ComboBox4.Text
            Case "抗冲击过电压能力一般，C3=0.5"
                C3.Text = 0.5
            Case "抗冲击过电压能力较弱，C3=1.0"
                C3.Text = "1.0"
            Case "抗冲击过电压能力相当弱，C3=3.0"
                C3.Text = "3.0"
        End Select

        Select Case ComboBox5.Text
            Case "设备在LPZ2或以上区域，C4=0.5"
                C4.Text = 0.5
            Case "设备在LPZ1区，C4=1.0"
                C4.Text = "1.0"
            ' Where the label gives a range, the low end, 1.5, is used.
            Case "设备在LPZ0B区，C4=1.5~2.0"
                C4.Text = 1.5
        End Select

        Select Case ComboBox6.Text
            Case "业务中断无不良后果，C5=0.5"
                C5.Text = 0.5
            Case "业务中断无严重后果，C5=1.0"
                C5.Text = "1.0"
            Case "业务不允许中断，C5=1.5~2.0"
                C5.Text = 1.5
        End Select

        Select Case ComboBox7.Text
            Case "少雷区，C6=0.8"
                C6.Text = 0.8
            Case "多雷区，C6=1.0"
                C6.Text = "1.0"
            Case "高雷区，C6=1.2"
                C6.Text = 1.2
            Case "强雷区，C7=1.4"
                C6.Text = 1.4
        End Select


    End Sub

    ''' <summary>
    ''' ComboBox2 through ComboBox7 repeat the Window_Loaded mapping whenever the user closes a
    ''' dropdown.
    ''' </summary>
    Private Sub ComboBox2_DropDownClosed(sender As Object, e As System.EventArgs) Handles ComboBox2.DropDownClosed
        Select Case ComboBox2.Text
            Case "屋顶和主体均为金属，C1=0.5"
                Me.C1.Text = 0.5
            Case "屋顶和主体均为钢混，C1=1.0"
                Me.C1.Text = 1.0
            Case "砖混结构，C1=1.5"
                Me.C1.Text = 1.5
            Case "砖木结构，C1=2.0"
                Me.C1.Text = 2.0
            Case "木结构，C1=2.5"
                Me.C1.Text = 2.5
        End Select
    End Sub

    Private Sub ComboBox3_DropDownClosed(sender As Object, e As System.EventArgs) Handles ComboBox3.DropDownClosed
        Select Case ComboBox3.Text
            Case "等电位、接地、屏蔽较完善，C2=2.5"
                C2.Text = 2.5
            Case "使用架空线缆的设备，C2=1.0"
                C2.Text = "1.0"
            Case "集成化程度较高低电压微电流设备，C2=3.0"
                C2.Text = "3.0"
        End Select
    End Sub

    Private Sub ComboBox4_DropDownClosed(sender As Object, e As System.EventArgs) Handles ComboBox4.DropDownClosed
        Select Case ComboBox4.Text
            Case "抗冲击过电压能力一般，C3=0.5"
                C3.Text = 0.5
            Case "抗冲击过电压能力较弱，C3=1.0"
                C3.Text = "1.0"
            Case "抗冲击过电压能力相当弱，C3=3.0"
                C3.Text = "3.0"
        End Select
    End Sub

    Private Sub ComboBox5_DropDownClosed(sender As Object, e As System.EventArgs) Handles ComboBox5.DropDownClosed
        Select Case ComboBox5.Text
            Case "设备在LPZ2或以上区域，C4=0.5"
                C4.Text = 0.5
            Case "设备在LPZ1区，C4=1.0"
                C4.Text = "1.0"
            Case "设备在LPZ0B区，C4=1.5~2.0"
                C4.Text = 1.5
        End Select
    End Sub

    Private Sub ComboBox6_DropDownClosed(sender As Object, e As System.EventArgs) Handles ComboBox6.DropDownClosed
        Select Case ComboBox6.Text
            Case "业务中断无不良后果，C5=0.5"
                C5.Text = 0.5
            Case "业务中断无严重后果，C5=1.0"
                C5.Text = "1.0"
            Case "业务不允许中断，C5=1.5~2.0"
                C5.Text = 1.5
        End Select
    End Sub

    Private Sub ComboBox7_DropDownClosed(sender As Object, e As System.EventArgs) Handles ComboBox7.DropDownClosed
        Select Case ComboBox7.Text
            Case "少雷区，C6=0.8"
                C6.Text = 0.8
            Case "多雷区，C6=1.0"
                C6.Text = "1.0"
            Case "高雷区，C6=1.2"
                C6.Text = 1.2
            Case "强雷区，C7=1.4"
                C6.Text = 1.4
        End Select
    End Sub

    ''' <summary>
    ''' zf may clear the box first; writing "" re-raises this handler, which then stops at the empty
    ''' check. Deleting the text leaves ds33 at its previous value.
    ''' </summary>
    Private Sub ds3_TextChanged(sender As Object, e As System.Windows.Controls.TextChangedEventArgs) Handles ds3.TextChanged
        Call zf(ds3)
        If ds3.Text = "" Then
            MsgBox("不能为空")
        Else
            ds33 = ds3.Text
            ' The string is implicitly converted for the comparison. Example: 650 shows the
            ' message and writes 500; that re-raises this handler, and the nested run stores
            ' ds33=500.
            If ds3.Text > 500 Then
                MsgBox("ds埋地引入线缆截收面积宽度，单位m，其数值等于土壤电阻率，最大值取500", MsgBoxStyle.Critical, "错误")
                ds3.Text = 500
            Else
                ds33 = ds3.Text
            End If
        End If
    End Sub

    ''' <summary>
    ''' Same rules as ds3_TextChanged, feeding ds44 for Ae4.
    ''' </summary>
    Private Sub ds4_TextChanged(sender As Object, e As System.Windows.Controls.TextChangedEventArgs) Handles ds4.TextChanged
        Call zf(ds4)
        If ds4.Text = "" Then
            MsgBox("不能为空")
        Else
            ds44 = ds4.Text
            If ds4.Text > 500 Then
                MsgBox("ds埋地引入线缆截收面积宽度，单位m，其数值等于土壤电阻率，最大值取500", MsgBoxStyle.Critical, "错误")
                ds4.Text = 500
            Else
                ds44 = ds4.Text
            End If
        End If
    End Sub

    ''' <summary>
    ''' Same rules as ds3_TextChanged, feeding ds66 for Ae6.
    ''' </summary>
    Private Sub ds6_TextChanged(sender As Object, e As System.Windows.Controls.TextChangedEventArgs) Handles ds6.TextChanged
        Call zf(ds6)
        If ds6.Text = "" Then
            MsgBox("不能为空")
        Else
            ds66 = ds6.Text
            If ds6.Text > 500 Then
                MsgBox("ds埋地引入线缆截收面积宽度，单位m，其数值等于土壤电阻率，最大值取500", MsgBoxStyle.Critical, "错误")
                ds6.Text = 500
            Else
                ds66 = ds6.Text
            End If
        End If
    End Sub

    ''' <summary>
    ''' Checks the last character and the whole text: a number, a number ending in ".", or an empty
    ''' box passes. Anything else clears the box, and the re-raised TextChanged exits at the empty
    ''' check.
    ''' </summary>
    Private Sub zf(ByVal box As TextBox)
        ' And evaluates both sides. IsNumeric accepts forms such as a leading minus sign or an
        ' exponent, so "-5" or "1e5" passes when the last character is a digit.
        If Char.IsNumber(Right(box.Text, 1)) And IsNumeric(box.Text) Then Exit Sub
        ' A trailing "." lets the user type "3." on the way to "3.5", since IsNumeric("3.") is
        ' true.
        If (Right(box.Text, 1) = "." And IsNumeric(box.Text)) Or box.Text = "" Then Exit Sub
        MsgBox("您输入了非数字的字符，请重新输入！", MsgBoxStyle.Critical, "提示")
        box.Text = "" : box.Focus()
    End Sub

    ''' <summary>
    ''' The dimension and Td boxes are only filtered here; Button1 reads their values at click time.
    ''' </summary>
    Private Sub L_TextChanged(sender As Object, e As System.Windows.Controls.TextChangedEventArgs) Handles L.TextChanged
        Call zf(L)
    End Sub

    Private Sub W_TextChanged(sender As Object, e As System.Windows.Controls.TextChangedEventArgs) Handles W.TextChanged
        Call zf(W)
    End Sub

    Private Sub H_TextChanged(sender As Object, e As System.Windows.Controls.TextChangedEventArgs) Handles H.TextChanged
        Call zf(H)
    End Sub

    Private Sub Td_TextChanged(sender As Object, e As System.Windows.Controls.TextChangedEventArgs) Handles Td.TextChanged
        Call zf(Td)
    End Sub

    ''' <summary>
    ''' The l1–l6 boxes are lengths, converted only inside Button1_Click.
    ''' </summary>
    Private Sub l1_TextChanged(sender As Object, e As System.Windows.Controls.TextChangedEventArgs) Handles l1.TextChanged
        Call zf(l1)
    End Sub

    Private Sub l2_TextChanged(sender As Object, e As System.Windows.Controls.TextChangedEventArgs) Handles l2.TextChanged
        Call zf(l2)
    End Sub

    Private Sub l3_TextChanged(sender As Object, e As System.Windows.Controls.TextChangedEventArgs) Handles l3.TextChanged
        Call zf(l3)
    End Sub

    Private Sub l4_TextChanged(sender As Object, e As System.Windows.Controls.TextChangedEventArgs) Handles l4.TextChanged
        Call zf(l4)
    End Sub

    Private Sub l5_TextChanged(sender As Object, e As System.Windows.Controls.TextChangedEventArgs) Handles l5.TextChanged
        Call zf(l5)
    End Sub

    Private Sub l6_TextChanged(sender As Object, e As System.Windows.Controls.TextChangedEventArgs) Handles l6.TextChanged
        Call zf(l6)
    End Sub

    ''' <summary>
    ''' The C boxes are filled by the combo boxes but can also be typed into; Button1 sums whatever
    ''' text they hold.
    ''' </summary>
    Private Sub C1_TextChanged(sender As Object, e As System.Windows.Controls.TextChangedEventArgs) Handles C1.TextChanged
        Call zf(C1)
    End Sub

    Private Sub C2_TextChanged(sender As Object, e As System.Windows.Controls.TextChangedEventArgs) Handles C2.TextChanged
        Call zf(C2)
    End Sub

    Private Sub C3_TextChanged(sender As Object, e As System.Windows.Controls.TextChangedEventArgs) Handles C3.TextChanged
        Call zf(C3)
    End Sub

    Private Sub C4_TextChanged(sender As Object, e As System.Windows.Controls.TextChangedEventArgs) Handles C4.TextChanged
        Call zf(C4)
    End Sub

    Private Sub C5_TextChanged(sender As Object, e As System.Windows.Controls.TextChangedEventArgs) Handles C5.TextChanged
        Call zf(C5)
    End Sub

    Private Sub C6_TextChanged(sender As Object, e As System.Windows.Controls.TextChangedEventArgs) Handles C6.TextChanged
        Call zf(C6)
    End Sub

    Private Sub Window_FXPG_Tool_LocationChanged(sender As Object, e As System.EventArgs) Handles MyBase.LocationChanged

    End Sub
End Class
