' Builds Code 39 barcodes as GDI+ bitmaps. Encode39 checks and uppercases the text, can add a mod
' 43 check character, frames it with * and turns each character into nine wide/narrow elements
' plus a narrow gap. It also stores the image Width and Height in private fields, which the
' CreateBarCode overloads and SaveBarCodePictureFile use to size the bitmap before calling a
' DrawBarCode39 overload. Encode39 must therefore run on the same instance, with the same bar
' widths, just before drawing. Drawing reads the pattern two elements at a time: a bar, then a
' space.
Imports System
Imports System.Drawing
Imports System.Drawing.Graphics
Imports System.Drawing.Imaging
Imports System.Drawing.Text
Imports System.IO
Imports System.Text.RegularExpressions
Imports System.Windows.Forms
Public Class Code39
    ''' <summary>
    ''' 编码表 (由 0,1 组成的字符串，0表示 窄，1表示 宽) 
    ''' </summary>
    Private Decode As Hashtable
    ''' <summary>
    ''' Character values for the mod 43 check sum, held as strings and parsed in Encode39.
    ''' </summary>
    Private CheckCode As Hashtable
    ''' <summary>
    ''' 宽窄条间距
    ''' </summary>
    Private SPARATOR As String = "0"
    ''' <summary>
    ''' 粗条的宽度,单位:PX 
    ''' </summary>
    Public WidthCU As Integer = 3
    ''' <summary>
    ''' 细条的宽度,单位:PX 
    ''' </summary>
    Public WidthXI As Integer = 1
    ''' <summary>
    ''' 线条的起始Ｘ坐标
    ''' </summary>
    Public xCoordinate As Integer = 5
    ''' <summary>
    ''' 条码的线条高度
    ''' </summary>
    Public LineHeight As Integer = 20
    ''' <summary>
    ''' 标题字体大小
    ''' </summary>
    Public sizeFont As Integer = 13
    ''' <summary>
    ''' Set only by Encode39: Height is LineHeight, and Width is the summed element widths plus a
    ''' margin of xCoordinate on each side.
    ''' </summary>
    Private Height As Integer = 0
    Private Width As Integer = 0
    Public Sub New()
        Decode = New Hashtable()
        ' Each pattern lists nine elements that alternate bar and space, starting with a bar, so
        ' there are five bars and four spaces; the appended separator makes ten elements, so the
        ' next character again starts on an even index with a bar.
        Decode.Add("0", "000110100")
        Decode.Add("1", "100100001")
        Decode.Add("2", "001100001")
        Decode.Add("3", "101100000")
        Decode.Add("4", "000110001")
        Decode.Add("5", "100110000")
        Decode.Add("6", "001110000")
        Decode.Add("7", "000100101")
        Decode.Add("8", "100100100")
        Decode.Add("9", "001100100")
        Decode.Add("A", "100001001")
        Decode.Add("B", "001001001")
        Decode.Add("C", "101001000")
        Decode.Add("D", "000011001")
        Decode.Add("E", "100011000")
        Decode.Add("F", "001011000")
        Decode.Add("G", "000001101")
        Decode.Add("H", "100001100")
        Decode.Add("I", "001001100")
        Decode.Add("J", "000011100")
        Decode.Add("K", "100000011")
        Decode.Add("L", "001000011")
        Decode.Add("M", "101000010")
        Decode.Add("N", "000010011")
        Decode.Add("O", "100010010")
        Decode.Add("P", "001010010")
        Decode.Add("Q", "000000111")
        Decode.Add("R", "100000110")
        Decode.Add("S", "001000110")
        Decode.Add("T", "000010110")
        Decode.Add("U", "110000001")
        Decode.Add("V", "011000001")
        Decode.Add("W", "111000000")
        Decode.Add("X", "010010001")
        Decode.Add("Y", "110010000")
        Decode.Add("Z", "011010000")
        Decode.Add("-", "010000101")
        Decode.Add(".", "110000100")
        Decode.Add(" ", "011000100")
        Decode.Add("*", "010010100")
        Decode.Add("$", "010101000")
        Decode.Add("/", "010100010")
        Decode.Add("+", "010001010")
        Decode.Add("%", "000101010")

        ' Values run 0 to 42 in the order of the Decode table without "*", so a sum taken Mod 43
        ' always maps back to exactly one key. "*" is never summed and holds 43, which no remainder reaches.
        CheckCode = New Hashtable()
        CheckCode.Add("0", "0")
        CheckCode.Add("1", "1")
        CheckCode.Add("2", "2")
        CheckCode.Add("3", "3")
        CheckCode.Add("4", "4")
        CheckCode.Add("5", "5")
        CheckCode.Add("6", "6")
        CheckCode.Add("7", "7")
        CheckCode.Add("8", "8")
        CheckCode.Add("9", "9")
        CheckCode.Add("A", "10")
        CheckCode.Add("B", "11")
        CheckCode.Add("C", "12")
        CheckCode.Add("D", "13")
        CheckCode.Add("E", "14")
        CheckCode.Add("F", "15")
        CheckCode.Add("G", "16")
        CheckCode.Add("H", "17")
        CheckCode.Add("I", "18")
        CheckCode.Add("J", "19")
        CheckCode.Add("K", "20")
        CheckCode.Add("L", "21")
        CheckCode.Add("M", "22")
        CheckCode.Add("N", "23")
        CheckCode.Add("O", "24")
        CheckCode.Add("P", "25")
        CheckCode.Add("Q", "26")
        CheckCode.Add("R", "27")
        CheckCode.Add("S", "28")
        CheckCode.Add("T", "29")
        CheckCode.Add("U", "30")
        CheckCode.Add("V", "31")
        CheckCode.Add("W", "32")
        CheckCode.Add("X", "33")
        CheckCode.Add("Y", "34")
        CheckCode.Add("Z", "35")
        CheckCode.Add("-", "36")
        CheckCode.Add(".", "37")
        CheckCode.Add(" ", "38")
        CheckCode.Add("*", "43")
        CheckCode.Add("$", "39")
        CheckCode.Add("/", "40")
        CheckCode.Add("+", "41")
        CheckCode.Add("%", "42")
    End Sub
    ''' <summary>
    ''' Draws the encoded barcode through the four-argument DrawBarCode39, then asks for a file name
    ''' and saves the image; returns False when encoding fails or no file name is chosen.
    ''' </summary>
    Public Function SaveBarCodePictureFile(ByVal Code As String, ByVal Title As String, ByVal UseCheck As Integer, ByVal ValidateCode As Integer) As Boolean
        Dim strCode39 As String = Encode39(Code, UseCheck, ValidateCode)
        If strCode39 IsNot Nothing Then

            Dim bitmap As Bitmap = New Bitmap(Width, Height)
            Dim g As Graphics = Graphics.FromImage(bitmap)
            g.FillRectangle(Brushes.White, 0, 0, Width, Height)
            ' Both title arguments are literals, and the four-argument overload never draws a
            ' title, so the saved image holds only bars from y 0 to LineHeight.
            DrawBarCode39(strCode39, "Title", "title1", g)
            g.Dispose()
            ''选择Sava图片的位置。
            Dim s As String = [String].Empty
            Dim dialog As New SaveFileDialog()
            dialog.Filter = "*.JPEG|*.JPEG|*.JPG|*.JPG"
            ' Cancelling leaves FileName empty, which the next test treats as no choice.
            dialog.ShowDialog()
            If Not (dialog.FileName.Equals("")) Then
                s = dialog.FileName
            Else
                bitmap.Dispose()
                dialog.Dispose()
                Return False
            End If

            Dim path As String = s
            ' The file is written as JPEG whatever extension the user typed.
            bitmap.Save(path, ImageFormat.Jpeg)
            bitmap.Dispose()
            dialog.Dispose()
            Return True
        End If
        Return False
    End Function
    ''' <summary>
    ''' 原文是英文、数字、%、$、-、* 
    ''' 参数：
    '''     UseCheck：是否使用校验，0为不使用，1为使用
    ''' </summary>
    Public Function Encode39(ByVal Code As String, ByVal UseCheck As Integer, ByVal ValidateCode As Integer) As String
        Dim line_height As Integer
        Dim addStartStop As Integer = 1
        Dim TextCode As String = Code
        Dim checkCodes As Integer
        ' Nothing or blank input returns Nothing, which the callers here treat as failure and skip
        ' drawing.
        If Code Is Nothing OrElse Code.Trim().Equals("") Then
            'The TextCode must be !
            Return Nothing
        End If

        '检测非法字元
        Code = Code.ToUpper()
        ' Only digits, capitals, %, $, - and * pass; Decode also holds ".", space, "/" and "+",
        ' but they are rejected here, as is any leading or trailing space, since Code is not
        ' trimmed.
        Dim r As New Regex("[^0-9A-Z%$\-*]")
        If r.IsMatch(Code) Then
            ' The code can't contain Chinese Illegal characters!
            MessageBox.Show("Encode39：编码中包含非法字元，目前仅支持字母,数字及%$-*符号!!")
            Return Nothing
        End If

        If UseCheck = 1 Then
            checkCodes = 0
            ' Sums the character values, skipping *. Example: "AB" gives 10 + 11 = 21, and 21 Mod
            ' 43 = 21, whose key is "L", so Code becomes "ABL" and later "*ABL*".
            For i As Integer = 0 To Code.Length - 1
                If Code.Substring(i, 1) <> "*" Then checkCodes += Integer.Parse(CStr(CheckCode(Code.Substring(i, 1))))
            Next
            checkCodes = (checkCodes Mod 43)
            ' With UseCheck 1 but ValidateCode not 1, the sum is computed and discarded, so no
            ' check character is added.
            If ValidateCode = 1 Then '是否添加校验码
                ' Hashtable order is not defined, but the values 0 to 42 are unique, so the loop
                ' finds exactly one key whatever the order.
                For Each entry As DictionaryEntry In CheckCode
                    If CStr(entry.Value) = checkCodes.ToString() Then
                        ' A trailing * typed by the caller is kept last: "AB*" becomes "ABL*", so
                        ' the stop character still closes the code.
                        If Code.EndsWith("*") Then
                            Code = Code.Insert(Code.Length - 1, CStr(entry.Key))
                        Else
                            Code = (Code & CStr(entry.Key))
                        End If
                        Exit For
                    End If
                Next
            End If

        End If
        '-----------------------
        If addStartStop = 1 Then
            '添加起始符保止符
            If Code.Substring(0, 1) <> "*" Then '原文不含起始符
                ' The asterisks are added only when missing, so input already framed by * is not
                ' framed twice. The check sum above skips any * the caller typed.
                Code = ("*" & Code)
            End If

            If Code.Substring(Code.Length - 1, 1) <> "*" Then
                Code = (Code & "*") '原文不含终止符   
            End If
        End If
        '---------------------------------------
        Dim strEncode39 As String = String.Empty
        ' Appends each character's pattern and one narrow space, so n characters give 10n
        ' elements, an even length that the drawing loops rely on when they read pairs.
        For i As Integer = 0 To Code.Length - 1
            strEncode39 = (strEncode39 & (CStr(Decode(Code.Substring(i, 1))) & SPARATOR))
        Next
        ''-------计算生成图片的宽度高度
        Dim X As Integer
        line_height = LineHeight
        X = xCoordinate
        ' Each 0 adds WidthXI and each 1 adds WidthCU. For "*A*" with the defaults, "*" and "A"
        ' each have three 1s, so each takes 3*3 + 7*1 = 16 px, 48 in all, and Width = 5 + 48 + 5 =
        ' 58.
        For i As Integer = 0 To strEncode39.Length - 1
            If "0".Equals(strEncode39.Substring(i, 1)) Then
                X = (X + WidthXI)
            Else
                X = (X + WidthCU)
            End If

        Next
        Width = X + (xCoordinate)
        Height = line_height
        '---------------------------------------

        Return strEncode39
    End Function
    ''' <summary>
    ''' 绘制条码图片,生成一个带条码的图片
    ''' </summary>
    ''' <param name="g">图片画板</param>
    Public Sub DrawBarCode39(ByVal Code39 As String, ByVal Title As String, ByVal g As Graphics)
        ' Draws the title in red 5 px below the bars, centred on the Width from the last Encode39 call.
        Dim addTitle As Integer = 1
        If Title.Trim().Equals("") Then
            addTitle = 0
        End If

        Dim whiteboard As New Pen(Color.White, 1.0F)
        Dim blackboard As New Pen(Color.Black, 1.0F)
        Dim X As Integer = xCoordinate
        If addTitle = 1 Then
            '添加标题
            Dim font As New Font("宋体", sizeFont, FontStyle.Bold)
            Dim size As SizeF = g.MeasureString(Title, font)
            ' A title wider than Width gets a negative X and is clipped on both sides; it sits in
            ' the 30 extra pixels CreateBarCode adds below the bars.
            g.DrawString(Title, font, Brushes.Red, (Width - size.Width) / 2, LineHeight + 5)
            font.Dispose()
        End If
        Dim i As Integer = 0
        ' Even indexes are bars, drawn as one-pixel vertical lines, WidthXI or WidthCU of them
        ' side by side; the odd index after each bar is a space that only moves X. For "*"
        ' (0100101000) from X = 5, bars fall at 5, 9, 11-13, 15-17 and 19, ending at X = 21.
        Do While (i < Code39.Length)
            Dim j As Integer
            Dim k As Integer
            If "0".Equals(Code39.Substring(i, 1)) Then
                j = 0
                Do While (j < WidthXI)
                    g.DrawLine(blackboard, (X + j), 0, (X + j), (0 + LineHeight))
                    j += 1
                Loop
                X = (X + WidthXI)
            Else
                k = 0
                Do While (k < WidthCU)
                    g.DrawLine(blackboard, (X + k), 0, (X + k), (0 + LineHeight))

                    k += 1
                Loop
                X = (X + WidthCU)
            End If

            i += 1
            ' i + 1 is in range because Encode39's output has an even length; an odd-length string
            ' passed in would throw here.
            If "0".Equals(Code39.Substring(i, 1)) Then
                X = (X + WidthXI)
            Else
                X = (X + WidthCU)
            End If

            i += 1
        Loop
        whiteboard.Dispose()
        blackboard.Dispose()

    End Sub
    '新增添加标题，其中Title1为条码上面的，Title为标准的标题

    Public Sub DrawBarCode39(ByVal Code39 As String, ByVal Title As String, ByVal Title1 As String, ByVal g As Graphics)
        ' addTitle starts at 0 and nothing here sets it to 1, so the title branch is skipped and
        ' size stays 0 by 0.
        Dim addTitle As Integer = 0
        Dim size As SizeF = New SizeF()
        If Title.Trim().Equals("") Then
            addTitle = 0
        End If

        Dim whiteboard As New Pen(Color.White, 1.0F)
        Dim blackboard As New Pen(Color.Black, 1.0F)
        Dim X As Integer = xCoordinate
        If addTitle = 1 Then
            '添加标题

            Dim font As New Font("宋体", sizeFont, FontStyle.Bold)
            size = g.MeasureString(Title, font)
            g.DrawString(Title1, font, Brushes.Black, (Width - size.Width) / 2, 2)
            font.Dispose()
        End If

        ' With no measured title and no positive LineHeight, LineHeight falls back to 20.
        If size.Height = 0 AndAlso LineHeight <= 0 Then
            LineHeight = 20
        End If

        Dim i As Integer = 0
        Do While (i < Code39.Length)
            Dim j As Integer
            Dim k As Integer
            If "0".Equals(Code39.Substring(i, 1)) Then

                j = 0
                Do While (j < WidthXI)
                    ' Bars span y = 1.5 * size.Height to size.Height / 2 + LineHeight; with size 0
                    ' by 0 that is 0 to LineHeight, as in the three-argument overload.
                    g.DrawLine(blackboard, X + j, size.Height / 2 + size.Height, X + j, size.Height / 2 + LineHeight)
                    j += 1
                Loop
                X = (X + WidthXI)
            Else
                k = 0
                Do While (k < WidthCU)
                    g.DrawLine(blackboard, X + k, size.Height / 2 + size.Height, X + k, (size.Height / 2 + LineHeight))
                    k += 1
                Loop
                X = (X + WidthCU)
            End If

            i += 1
            If "0".Equals(Code39.Substring(i, 1)) Then
                X = (X + WidthXI)
            Else
                X = X + WidthCU
            End If

            i += 1
        Loop
        whiteboard.Dispose()
        blackboard.Dispose()

    End Sub
    ''' <summary>
    ''' Returns the drawn bitmap, or Nothing when Encode39 rejects the code; the caller owns the
    ''' bitmap and must dispose it.
    ''' </summary>
    Public Function CreateBarCode(ByVal Code As String, ByVal Title As String, ByVal UseCheck As Integer, ByVal ValidateCode As Integer) As Bitmap
        Dim strCode39 As String = Encode39(Code, UseCheck, ValidateCode)
        If strCode39 IsNot Nothing Then

            ' A non-blank title adds 30 px below the bars; the three-argument overload draws it at
            ' LineHeight + 5, so text taller than 25 px is cut off.
            Dim bitmap As Bitmap = New Bitmap(Width, If(Title.Trim().Equals(""), Height, Height + 30))
            Dim g As Graphics = Graphics.FromImage(bitmap)
            g.FillRectangle(Brushes.White, 0, 0, bitmap.Width, bitmap.Height)
            DrawBarCode39(strCode39, Title, g)
            g.Dispose()
            Return bitmap
        End If
        Return Nothing
    End Function
    ''' <summary>
    ''' Uses the four-argument overload on a bitmap of exactly Width by Height, so neither title
    ''' adds space or appears in the image.
    ''' </summary>
    Public Function CreateBarCode(ByVal Code As String, ByVal Title As String, ByVal Title1 As String, ByVal UseCheck As Integer, ByVal ValidateCode As Integer) As Bitmap
        Dim strCode39 As String = Encode39(Code, UseCheck, ValidateCode)
        If strCode39 IsNot Nothing Then

            Dim bitmap As Bitmap = New Bitmap(Width, Height)
            Dim g As Graphics = Graphics.FromImage(bitmap)
            g.FillRectangle(Brushes.White, 0, 0, Width, Height)
            DrawBarCode39(strCode39, Title, Title1, g)
            g.Dispose()
            Return bitmap
        End If
        Return Nothing
    End Function

End Class
