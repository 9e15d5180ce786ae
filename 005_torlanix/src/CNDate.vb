Imports System.Globalization

''' <summary>
''' 农历日期：today's date in the Chinese lunar calendar, shown under the clock of Window_Main.
''' </summary>
Public Class CNDate
    Private Shared ReadOnly TianGan() As String = {"甲", "乙", "丙", "丁", "戊", "己", "庚", "辛", "壬", "癸"}
    Private Shared ReadOnly DiZhi() As String = {"子", "丑", "寅", "卯", "辰", "巳", "午", "未", "申", "酉", "戌", "亥"}
    Private Shared ReadOnly ShengXiao() As String = {"鼠", "牛", "虎", "兔", "龙", "蛇", "马", "羊", "猴", "鸡", "狗", "猪"}
    Private Shared ReadOnly YueName() As String = {"正", "二", "三", "四", "五", "六", "七", "八", "九", "十", "冬", "腊"}
    Private Shared ReadOnly RiName() As String = {"初一", "初二", "初三", "初四", "初五", "初六", "初七", "初八", "初九", "初十",
                                                 "十一", "十二", "十三", "十四", "十五", "十六", "十七", "十八", "十九", "二十",
                                                 "廿一", "廿二", "廿三", "廿四", "廿五", "廿六", "廿七", "廿八", "廿九", "三十"}

    ''' <summary>
    ''' 返回当天的农历日期，例如 2014-01-31 为"甲午(马)年 正月初一"。
    ''' </summary>
    Public Function GetCNDate() As String
        Dim theDate As Date = Now
        Dim cal As New ChineseLunisolarCalendar
        Dim y As Integer = cal.GetYear(theDate)
        Dim m As Integer = cal.GetMonth(theDate)
        Dim d As Integer = cal.GetDayOfMonth(theDate)
        ' In a leap year the months are numbered 1 to 13; the leap month repeats the month before it.
        Dim leap As Integer = cal.GetLeapMonth(y)
        Dim isLeap As Boolean = False
        If leap > 0 Then
            If m = leap Then isLeap = True
            If m >= leap Then m -= 1
        End If
        Dim sexagenary As Integer = cal.GetSexagenaryYear(theDate)
        Dim gan As Integer = cal.GetCelestialStem(sexagenary) - 1
        Dim zhi As Integer = cal.GetTerrestrialBranch(sexagenary) - 1
        Return TianGan(gan) & DiZhi(zhi) & "(" & ShengXiao(zhi) & ")年 " & If(isLeap, "闰", "") & YueName(m - 1) & "月" & RiName(d - 1)
    End Function
End Class
