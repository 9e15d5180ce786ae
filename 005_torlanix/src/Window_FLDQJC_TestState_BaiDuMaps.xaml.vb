' Shows the rows of the calling page's grid as markers on a Baidu map inside a WebBrowser control.
' When the window loads, each row whose sitegps_e and sitegps_n are both numeric becomes a
' JavaScript object literal. That literal is appended to one of two string fields: rows whose
' TestDate starts with the current year go to middle_html1, and all others go to middle_html2. The
' fixed HTML pieces and these two lists are written to an HTML file under the application folder
' in the order top, middle1, bottom1, middle2, bottom2, and the browser is then pointed at that
' file.
Imports C1.WPF.FlexGrid
Imports System.Data.SqlClient
Imports System.IO
Imports System.Text
Imports System.Windows.Input


Public Class Window_FLDQJC_TestState_BaiDuMaps


    '2012-05-18 测试
    '百度地图 
#Region "初始化参数" '0
    ''' <summary>
    ''' Must be set by the opener before the window is shown and must not be Nothing when Loaded
    ''' runs, because the whole marker pass reads its FLDQJC_BasicInformationDataGrid items.
    ''' </summary>
    Public Call_Window As Page_FLDQJC_TestState = Nothing
    ''' <summary>
    ''' Opening part of the page. It holds a 768-pixel-high div with id map that the script draws
    ''' into, then the start of the markerArr array literal, which middle_html1 fills and
    ''' bottom_html1 closes. The meta tag declares UTF-8, matching the StreamWriter default used
    ''' when the file is written.
    ''' </summary>
    Private top_html As String = "<html >" & Environment.NewLine _
    & "<head>" & Environment.NewLine _
    & "<title>各检测单位标记</title>" & Environment.NewLine _
    & "<meta http-equiv=" & Chr(34) & "Content-Type" & Chr(34) & " content=" & Chr(34) & "text/html; charset=utf-8" & Chr(34) & " />" & Environment.NewLine _
    & "<meta http-equiv=" & Chr(34) & "Content-Language" & Chr(34) & " content=" & Chr(34) & "zh-cn" & Chr(34) & ">" & Environment.NewLine _
    & "</head>" & Environment.NewLine _
       & "<body>" & Environment.NewLine _
 & "<div style=" & Chr(34) & "height: 768px; width: 100%;" & Chr(34) & " id=" & Chr(34) & "map" & Chr(34) & ">" & Environment.NewLine _
  & "</div>" & Environment.NewLine _
  & "<script type=" & Chr(34) & "text/javascript" & Chr(34) & ">" & Environment.NewLine _
  & "var markerArr = [ "

    ''' <summary>
    ''' Comma-separated object literals for rows tested in the current year. It starts empty, is
    ''' only appended to by Loaded, and has its final comma trimmed after the loop.
    ''' </summary>
    Private middle_html1 As String = ""

    ''' <summary>
    ''' Closes markerArr and opens markerArr2, so the write order in Loaded must keep middle_html1
    ''' between top_html and this piece.
    ''' </summary>
    Private bottom_html1 As String = "   ];" & Environment.NewLine _
      & "var markerArr2 = [ "

    ''' <summary>
    ''' Same entry shape as middle_html1, for rows with no usable TestDate or one whose year prefix
    ''' is not the current year.
    ''' </summary>
    Private middle_html2 As String = ""

    ''' <summary>
    ''' Closes markerArr2 and holds the script. map_load runs on window.onload and appends a script
    ''' tag for the Baidu Maps API with callback map_init, so map_init only runs once BMap exists.
    ''' map_init centers on a fixed point at zoom 10, adds controls, and loops over both arrays.
    ''' markerArr entries get myIcon, cut from a sprite by imageOffset, while markerArr2 entries get
    ''' the default marker. Each point string is split on the comma into the two BMap.Point
    ''' coordinates. The per-item function copies i into index, so each mouseover handler opens its
    ''' own info window.
    ''' </summary>
    Private bottom_html2 As String = "   ];" & Environment.NewLine _
      & "function map_init() {" & Environment.NewLine _
      & "var map = new BMap.Map(" & Chr(34) & "map" & Chr(34) & ");" & Environment.NewLine _
      & "var myIcon = new BMap.Icon(" & Chr(34) & "http://api.map.baidu.com/img/markers.png" & Chr(34) & ", new BMap.Size(23, 25), {" & Environment.NewLine _
      & "offset: new BMap.Size(10, 25)," & Environment.NewLine _
      & "imageOffset: new BMap.Size(0, 0 - 10 * 25)" & Environment.NewLine _
      & "});" & Environment.NewLine _
  & "var point = new BMap.Point(123.8431357, 41.277935); " & Environment.NewLine _
  & "map.centerAndZoom(point, 10); " & Environment.NewLine _
  & "map.enableScrollWheelZoom(true); " & Environment.NewLine _
  & "var ctrlNav = new window.BMap.NavigationControl({" & Environment.NewLine _
  & "anchor: BMAP_ANCHOR_TOP_LEFT," & Environment.NewLine _
  & "type: BMAP_NAVIGATION_CONTROL_LARGE" & Environment.NewLine _
  & "});" & Environment.NewLine _
  & "map.addControl(ctrlNav);" & Environment.NewLine _
  & "var ctrlOve = new window.BMap.OverviewMapControl({" & Environment.NewLine _
  & "anchor: BMAP_ANCHOR_BOTTOM_RIGHT," & Environment.NewLine _
  & "isOpen: 1" & Environment.NewLine _
  & "});" & Environment.NewLine _
  & "map.addControl(ctrlOve);" & Environment.NewLine _
  & "map.addControl(new BMap.MapTypeControl());" & Environment.NewLine _
  & "var ctrlSca = new window.BMap.ScaleControl({" & Environment.NewLine _
  & "anchor: BMAP_ANCHOR_BOTTOM_LEFT" & Environment.NewLine _
  & "});" & Environment.NewLine _
  & "map.addControl(ctrlSca);" & Environment.NewLine _
  & "var point = new Array(); " & Environment.NewLine _
  & "var point2 = new Array(); " & Environment.NewLine _
  & "var marker = new Array(); " & Environment.NewLine _
  & "var marker2 = new Array(); " & Environment.NewLine _
  & "var info = new Array(); " & Environment.NewLine _
  & "var info2 = new Array(); " & Environment.NewLine _
  & "for (var i = 0; i < markerArr.length; i++) {" & Environment.NewLine _
  & "(function(){" & Environment.NewLine _
  & "var p0 = markerArr[i].point.split(" & Chr(34) & "," & Chr(34) & ")[0];" & Environment.NewLine _
  & "var p1 = markerArr[i].point.split(" & Chr(34) & "," & Chr(34) & ")[1]; " & Environment.NewLine _
  & "point[i] = new window.BMap.Point(p0, p1); " & Environment.NewLine _
  & "marker[i] = new window.BMap.Marker(point[i],{icon:myIcon}); " & Environment.NewLine _
  & "map.addOverlay(marker[i]);" & Environment.NewLine _
  & "marker[i].setAnimation(BMAP_ANIMATION_BOUNCE); " & Environment.NewLine _
  & "var label = new window.BMap.Label(markerArr[i].unitname, { offset: new window.BMap.Size(20, -10) });" & Environment.NewLine _
  & "marker[i].setLabel(label);" & Environment.NewLine _
  & "info[i] = new window.BMap.InfoWindow(" & Chr(34) & "<p style=’font-size:12px;lineheight:1.8em;’>" & Chr(34) & " + markerArr[i].unitname + " & Chr(34) & "</br>" & Chr(34) & " + markerArr[i].brname + " & Chr(34) & "</br>" & Chr(34) & " + markerArr[i].sitename + " & Chr(34) & "</br>地址：" & Chr(34) & " + markerArr[i].address + " & Chr(34) & "</br>" & Chr(34) & " + markerArr[i].BrContactPerson + " & Chr(34) & "</br> 电话：" & Chr(34) & " + markerArr[i].tel + " & Chr(34) & "</br></p>" & Chr(34) & "); " & Environment.NewLine _
  & "var index = i;" & Environment.NewLine _
  & "marker[i].addEventListener(" & Chr(34) & "mouseover" & Chr(34) & ", function () {" & Environment.NewLine _
   & "this.openInfoWindow(info[index]);" & Environment.NewLine _
 & "});" & Environment.NewLine _
 & "})();" & Environment.NewLine _
 & "}" & Environment.NewLine _
 & "for (var i = 0; i < markerArr2.length; i++) {" & Environment.NewLine _
  & "(function(){" & Environment.NewLine _
  & "var p0 = markerArr2[i].point.split(" & Chr(34) & "," & Chr(34) & ")[0];" & Environment.NewLine _
  & "var p1 = markerArr2[i].point.split(" & Chr(34) & "," & Chr(34) & ")[1]; " & Environment.NewLine _
  & "point2[i] = new window.BMap.Point(p0, p1); " & Environment.NewLine _
  & "marker2[i] = new window.BMap.Marker(point2[i]); " & Environment.NewLine _
  & "map.addOverlay(marker2[i]);" & Environment.NewLine _
  & "marker2[i].setAnimation(BMAP_ANIMATION_BOUNCE); " & Environment.NewLine _
  & "var label = new window.BMap.Label(markerArr2[i].unitname, { offset: new window.BMap.Size(20, -10) });" & Environment.NewLine _
  & "marker2[i].setLabel(label);" & Environment.NewLine _
  & "info2[i] = new window.BMap.InfoWindow(" & Chr(34) & "<p style=’font-size:12px;lineheight:1.8em;’>" & Chr(34) & " + markerArr2[i].unitname + " & Chr(34) & "</br>" & Chr(34) & " + markerArr2[i].brname + " & Chr(34) & "</br>" & Chr(34) & " + markerArr2[i].sitename + " & Chr(34) & "</br>地址：" & Chr(34) & " + markerArr2[i].address + " & Chr(34) & "</br>" & Chr(34) & " + markerArr2[i].BrContactPerson + " & Chr(34) & "</br> 电话：" & Chr(34) & " + markerArr2[i].tel + " & Chr(34) & "</br></p>" & Chr(34) & "); " & Environment.NewLine _
  & "var index = i;" & Environment.NewLine _
  & "marker2[i].addEventListener(" & Chr(34) & "mouseover" & Chr(34) & ", function () {" & Environment.NewLine _
   & "this.openInfoWindow(info2[index]);" & Environment.NewLine _
 & "});" & Environment.NewLine _
 & "})();" & Environment.NewLine _
 & "}" & Environment.NewLine _
  & "}" & Environment.NewLine _
  & "function map_load() {" & Environment.NewLine _
  & "var load = document.createElement(" & Chr(34) & "script" & Chr(34) & ");" & Environment.NewLine _
  & "load.src = " & Chr(34) & "http://api.map.baidu.com/api?v=1.4&callback=map_init" & Chr(34) & ";" & Environment.NewLine _
  & "document.body.appendChild(load);" & Environment.NewLine _
  & "}" & Environment.NewLine _
  & "window.onload = map_load;" & Environment.NewLine _
    & "</script>" & Environment.NewLine _
 & "</body>" & Environment.NewLine _
& "</html>"



#End Region
    ''' <summary>
    ''' Makes a grid value fit inside a double-quoted JavaScript string that is later shown as HTML.
    ''' HtmlEncode runs first and turns quotes and angle brackets into entities, so a double quote
    ''' cannot end the literal. Backslashes are then doubled, and CR, LF, U+2028 and U+2029 become
    ''' escapes, since a JavaScript string cannot hold them raw. Example: C:\x"y becomes
    ''' C:\x&amp;quot;y, then C:\\x&amp;quot;y. DBNull converts to an empty string.
    ''' </summary>
    Private Shared Function JsText(ByVal value As Object) As String
        Dim text As String = System.Net.WebUtility.HtmlEncode(Convert.ToString(value))
        Return text.Replace("\", "\\").Replace(vbCr, "\r").Replace(vbLf, "\n").Replace(ChrW(&H2028), "\u2028").Replace(ChrW(&H2029), "\u2029")
    End Function

    '百度地图展示
    Private Sub Window_FLDQJC_TestState_BaiDuMaps_Loaded(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles Me.Loaded
        ' Declared outside the Try so the Catch can stop the progress box if it was created.
        Dim ProgressBox As Class_Progress = Nothing
        Try
            MainModule.StyleValue = Me
            MainModule.ZT_Style(MainModule.StyleValue)
            '1.开始加载动态等待提示
            ProgressBox = New Class_Progress("加载进度", "正在加载地图，请稍后...", 40)
            ' The loop only reads each row; BeginEdit and EndEdit bracket the reads, and no field
            ' is assigned between them.
            Dim DataRowView_New As DataRowView = Nothing
            For i As Integer = 0 To Call_Window.FLDQJC_BasicInformationDataGrid.Items.Count - 1
                DataRowView_New = Call_Window.FLDQJC_BasicInformationDataGrid.Items.Item(i)
                DataRowView_New.BeginEdit()
                ' An empty or DBNull TestDate gives an empty string here, so it lands in this
                ' branch and goes to markerArr2. Only a TestDate of four or more characters has
                ' its first four compared with the current year.
                If (DataRowView_New("TestDate").ToString.Length < 4) Then
                    ' Rows are added only when both coordinates pass IsNumeric. These two values
                    ' go into the point string as they are, not through JsText, and the script
                    ' later splits that string on the comma.
                    If IsNumeric(DataRowView_New("sitegps_e")) And IsNumeric(DataRowView_New("sitegps_n")) Then
                        ' A null site name is shown as --; otherwise siteName is encoded like the
                        ' other text fields.
                        If IsDBNull(DataRowView_New("sitename")) Then
                            ' Every entry begins with a newline and ends with a comma so entries
                            ' can be appended one after another; the last comma is removed after
                            ' the loop.
                            middle_html2 = middle_html2 + Environment.NewLine _
                         + " { unitname: " + Chr(34) + "单位名称：" + JsText(DataRowView_New("UnitName")) + Chr(34) + ",brname: " + Chr(34) + "下属机构名称：" + JsText(DataRowView_New("brName")) + Chr(34) + ",sitename: " + Chr(34) + "场所名称：--" + Chr(34) + ", point: " + Chr(34) + DataRowView_New("sitegps_e") + "," + DataRowView_New("sitegps_n") + Chr(34) + ", address: " + Chr(34) + JsText(DataRowView_New("BrAddress")) + Chr(34) + " ,BrContactPerson: " + Chr(34) + "联系人：" + JsText(DataRowView_New("BrContactPerson")) + Chr(34) + ", tel: " + Chr(34) + JsText(DataRowView_New("BrContactPerson_TEL")) + Chr(34) + " },"
                        Else
                            middle_html2 = middle_html2 + Environment.NewLine _
              + " { unitname: " + Chr(34) + "单位名称：" + JsText(DataRowView_New("UnitName")) + Chr(34) + ",brname: " + Chr(34) + "下属机构名称：" + JsText(DataRowView_New("brName")) + Chr(34) + ",sitename: " + Chr(34) + "场所名称：" + JsText(DataRowView_New("siteName")) + Chr(34) + ", point: " + Chr(34) + DataRowView_New("sitegps_e") + "," + DataRowView_New("sitegps_n") + Chr(34) + ", address: " + Chr(34) + JsText(DataRowView_New("BrAddress")) + Chr(34) + " ,BrContactPerson: " + Chr(34) + "联系人：" + JsText(DataRowView_New("BrContactPerson")) + Chr(34) + ", tel: " + Chr(34) + JsText(DataRowView_New("BrContactPerson_TEL")) + Chr(34) + " },"
                        End If
                    End If
                Else
                    ' When the first four characters of TestDate equal Now.Year as text, the row
                    ' goes to middle_html1 and gets the custom icon. Any other prefix sends it to
                    ' middle_html2.
                    If DataRowView_New("TestDate").ToString.Substring(0, 4) <> Now.Year.ToString Then
                        If IsNumeric(DataRowView_New("sitegps_e")) And IsNumeric(DataRowView_New("sitegps_n")) Then
                            If IsDBNull(DataRowView_New("sitename")) Then
                                middle_html2 = middle_html2 + Environment.NewLine _
                            + " { unitname: " + Chr(34) + "单位名称：" + JsText(DataRowView_New("UnitName")) + Chr(34) + ",brname: " + Chr(34) + "下属机构名称：" + JsText(DataRowView_New("brName")) + Chr(34) + ",sitename: " + Chr(34) + "场所名称：--" + Chr(34) + ", point: " + Chr(34) + DataRowView_New("sitegps_e") + "," + DataRowView_New("sitegps_n") + Chr(34) + ", address: " + Chr(34) + JsText(DataRowView_New("BrAddress")) + Chr(34) + " ,BrContactPerson: " + Chr(34) + "联系人：" + JsText(DataRowView_New("BrContactPerson")) + Chr(34) + ", tel: " + Chr(34) + JsText(DataRowView_New("BrContactPerson_TEL")) + Chr(34) + " },"
                            Else
                                middle_html2 = middle_html2 + Environment.NewLine _
                 + " { unitname: " + Chr(34) + "单位名称：" + JsText(DataRowView_New("UnitName")) + Chr(34) + ",brname: " + Chr(34) + "下属机构名称：" + JsText(DataRowView_New("brName")) + Chr(34) + ",sitename: " + Chr(34) + "场所名称：" + JsText(DataRowView_New("siteName")) + Chr(34) + ", point: " + Chr(34) + DataRowView_New("sitegps_e") + "," + DataRowView_New("sitegps_n") + Chr(34) + ", address: " + Chr(34) + JsText(DataRowView_New("BrAddress")) + Chr(34) + " ,BrContactPerson: " + Chr(34) + "联系人：" + JsText(DataRowView_New("BrContactPerson")) + Chr(34) + ", tel: " + Chr(34) + JsText(DataRowView_New("BrContactPerson_TEL")) + Chr(34) + " },"
                            End If
                        End If
                    Else
                        ' Same coordinate check and site-name handling as above, but appending to
                        ' the current-year list.
                        If IsNumeric(DataRowView_New("sitegps_e")) And IsNumeric(DataRowView_New("sitegps_n")) Then
                            If IsDBNull(DataRowView_New("sitename")) Then
                                middle_html1 = middle_html1 + Environment.NewLine _
                     + " { unitname: " + Chr(34) + "单位名称：" + JsText(DataRowView_New("UnitName")) + Chr(34) + ",brname: " + Chr(34) + "下属机构名称：" + JsText(DataRowView_New("brName")) + Chr(34) + ",sitename: " + Chr(34) + "场所名称：--" + Chr(34) + ", point: " + Chr(34) + DataRowView_New("sitegps_e") + "," + DataRowView_New("sitegps_n") + Chr(34) + ", address: " + Chr(34) + JsText(DataRowView_New("BrAddress")) + Chr(34) + " ,BrContactPerson: " + Chr(34) + "联系人：" + JsText(DataRowView_New("BrContactPerson")) + Chr(34) + ", tel: " + Chr(34) + JsText(DataRowView_New("BrContactPerson_TEL")) + Chr(34) + " },"
                            Else
                                middle_html1 = middle_html1 + Environment.NewLine _
             + " { unitname: " + Chr(34) + "单位名称：" + JsText(DataRowView_New("UnitName")) + Chr(34) + ",brname: " + Chr(34) + "下属机构名称：" + JsText(DataRowView_New("brName")) + Chr(34) + ",sitename: " + Chr(34) + "场所名称：" + JsText(DataRowView_New("siteName")) + Chr(34) + ", point: " + Chr(34) + DataRowView_New("sitegps_e") + "," + DataRowView_New("sitegps_n") + Chr(34) + ", address: " + Chr(34) + JsText(DataRowView_New("BrAddress")) + Chr(34) + " ,BrContactPerson: " + Chr(34) + "联系人：" + JsText(DataRowView_New("BrContactPerson")) + Chr(34) + ", tel: " + Chr(34) + JsText(DataRowView_New("BrContactPerson_TEL")) + Chr(34) + " },"
                            End If
                        End If
                    End If
                End If
                DataRowView_New.EndEdit()
            Next
            ' Each entry ends in " },", so the removed character is always that comma, and the
            ' array literal closes right after its final object. An empty list stays empty and
            ' yields an empty array.
            If middle_html1 <> "" Then
                middle_html1 = middle_html1.Substring(0, middle_html1.Length - 1)
            End If
            If middle_html2 <> "" Then
                middle_html2 = middle_html2.Substring(0, middle_html2.Length - 1)
            End If
            ' Overwrites test1.html in the Maps\Map folder under the application base directory.
            ' That folder must already exist; otherwise the constructor throws and the Catch shows
            ' the error.
            Using sw As New StreamWriter(System.AppDomain.CurrentDomain.BaseDirectory & "Maps\Map\test1.html")
                ' top_html is written without a line break because the first entry supplies its
                ' own leading newline. The remaining pieces follow in the order the two arrays and
                ' the script need.
                sw.Write(Encoding.UTF8.GetString(Encoding.UTF8.GetBytes(top_html)))
                sw.WriteLine(Encoding.UTF8.GetString(Encoding.UTF8.GetBytes(middle_html1)))
                sw.WriteLine(Encoding.UTF8.GetString(Encoding.UTF8.GetBytes(bottom_html1)))
                sw.WriteLine(Encoding.UTF8.GetString(Encoding.UTF8.GetBytes(middle_html2)))
                sw.WriteLine(Encoding.UTF8.GetString(Encoding.UTF8.GetBytes(bottom_html2)))
                sw.Close()
            End Using
            ' Loads the file just written as a file URI; the map itself appears only after the
            ' page fetches the Baidu Maps script.
            Me.WebBrowser1.Navigate(New System.Uri(System.AppDomain.CurrentDomain.BaseDirectory & "Maps\Map\test1.html"))
            ' Setting ProgressBox to Nothing after stopping it means the Catch only stops the box
            ' when an error came before this point.
            ProgressBox.Sstop()
            ProgressBox = Nothing
        Catch ex As Exception
            If ProgressBox IsNot Nothing Then
                ProgressBox.Sstop()
                ProgressBox = Nothing
            End If
            ' Both this window's and the opener's cursors are returned to the arrow before the
            ' error message is shown.
            Me.Cursor = Cursors.Arrow
            Call_Window.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        End Try

    End Sub

End Class
