' Colour conversions of the ColorPicker dialog.
Friend Module ColorUtils

    ''' <summary>
    ''' The colour of hue h (degrees), saturation s and lightness l (0 to 1).
    ''' </summary>
    Public Function HSLToRGB(ByVal h As Double, ByVal s As Double, ByVal l As Double) As System.Windows.Media.Color
        ' The chroma is largest at l = 0.5 and falls to 0 at l = 0 or 1, where every colour
        ' becomes black or white.
        Dim c As Double = (1 - Math.Abs(2 * l - 1)) * s
        ' Wraps any hue into 0 to 360 before dividing, including negative ones. For example, h =
        ' -30 gives -30 + 360 = 330, which is sector 5.5.
        Dim hp As Double = (((h Mod 360) + 360) Mod 360) / 60
        Dim x As Double = c * (1 - Math.Abs(hp Mod 2 - 1))
        Dim r, g, b As Double
        ' The sector 0 to 5 picks which channel gets c and which gets x. Since hp is below 6, Case
        ' Else is sector 5.
        Select Case Math.Floor(hp)
            Case 0 : r = c : g = x
            Case 1 : r = x : g = c
            Case 2 : g = c : b = x
            Case 3 : g = x : b = c
            Case 4 : r = x : b = c
            Case Else : r = c : b = x
        End Select
        ' Adds the same offset to all three channels. For example, h = 0, s = 1, l = 0.5 gives c =
        ' 1, x = 0 and m = 0, which is (255, 0, 0).
        Dim m As Double = l - c / 2
        Return System.Windows.Media.Color.FromRgb(ToByte(r + m), ToByte(g + m), ToByte(b + m))
    End Function

    Private Function ToByte(ByVal v As Double) As Byte
        ' Rounds, then clamps to 0 to 255, so that small floating error can never overflow CByte.
        Return CByte(Math.Max(0, Math.Min(255, Math.Round(v * 255))))
    End Function

    Public Function FromWindowsMediaColor(ByVal col As System.Windows.Media.Color) As System.Drawing.Color
        ' Alpha is carried over along with the three channels.
        Return System.Drawing.Color.FromArgb(col.A, col.R, col.G, col.B)
    End Function
End Module
