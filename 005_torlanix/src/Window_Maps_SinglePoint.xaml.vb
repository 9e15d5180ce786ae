' Builds a one-marker Baidu Maps page for a single site and shows it in the window's WebBrowser.
' The constructor stores the eight site values in fields. The Loaded handler then turns them into
' one JavaScript object literal (middle_html), places it between the fixed page head (top_html)
' and the map script (bottom_html), writes the result to an HTML file under the application
' folder, and navigates to it. JsText escapes each value so it stays inside its JavaScript string,
' and the page script reads the array to place a bouncing, labelled marker whose info window opens
' on mouseover.
Imports System.IO
Imports System.Net
Imports System.Text

Public Class Window_Maps_SinglePoint
    ''' <summary>
    ''' Page head up to the opening of the markerArr array literal; the map is drawn into the
    ''' 768-pixel-high div whose id, map, is the one map_init passes to BMap.Map.
    ''' </summary>
    Dim top_html As String = "<html >" & Environment.NewLine & _
                             "<head>" & Environment.NewLine & _
                             "<title>各检测单位标记</title>" & Environment.NewLine & _
                              "<meta http-equiv=""Content-Type"" content=""text/html; charset=utf-8"" />" & Environment.NewLine & _
                              "<meta http-equiv=""Content-Language"" content=""zh-cn"">" & Environment.NewLine & _
                              "</head>" & Environment.NewLine & _
                               "<body>" & Environment.NewLine & _
                               "<div style=""height: 768px; width: 100%;"" id=""map"">" & Environment.NewLine & _
                               "</div>" & Environment.NewLine & _
                               "<script type=""text/javascript"">" & Environment.NewLine & _
                               "var markerArr = [ "
    ''' <summary>
    ''' Holds the single marker object, rebuilt on each Loaded; it must form a valid array element
    ''' because it is spliced between top_html and bottom_html.
    ''' </summary>
    Dim middle_html As String = ""
    ''' <summary>
    ''' Closes markerArr and defines map_init, which centres on a fixed point at zoom 10, adds
    ''' controls and builds one marker, label and info window per array entry. The API script is
    ''' appended only in map_load, run from window.onload, and its callback parameter calls map_init
    ''' once BMap is defined. The inner function wrapper gives each iteration its own index; with
    ''' one shared var, every mouseover would open the info window of the last entry.
    ''' </summary>
    Dim bottom_html As String = "   ];" & Environment.NewLine & _
                                  "function map_init() {" & Environment.NewLine & _
                                  "var map = new BMap.Map(""map"");" & Environment.NewLine & _
                                  "var point = new BMap.Point(123.8431357, 41.277935); " & Environment.NewLine & _
                                  "map.centerAndZoom(point, 10); " & Environment.NewLine & _
                                  "map.enableScrollWheelZoom(true); " & Environment.NewLine & _
                                  "var ctrlNav = new window.BMap.NavigationControl({" & Environment.NewLine & _
                                  "anchor: BMAP_ANCHOR_TOP_LEFT," & Environment.NewLine & _
                                  "type: BMAP_NAVIGATION_CONTROL_LARGE" & Environment.NewLine & _
                                  "});" & Environment.NewLine & _
                                  "map.addControl(ctrlNav);" & Environment.NewLine & _
                                  "var ctrlOve = new window.BMap.OverviewMapControl({" & Environment.NewLine & _
                                  "anchor: BMAP_ANCHOR_BOTTOM_RIGHT," & Environment.NewLine & _
                                  "isOpen: 1" & Environment.NewLine & _
                                  "});" & Environment.NewLine & _
                                  "map.addControl(ctrlOve);" & Environment.NewLine & _
                                  "map.addControl(new BMap.MapTypeControl());" & Environment.NewLine & _
                                  "var ctrlSca = new window.BMap.ScaleControl({" & Environment.NewLine & _
                                  "anchor: BMAP_ANCHOR_BOTTOM_LEFT" & Environment.NewLine & _
                                  "});" & Environment.NewLine & _
                                  "map.addControl(ctrlSca);" & Environment.NewLine & _
                                  "var point = new Array(); " & Environment.NewLine & _
                                  "var marker = new Array(); " & Environment.NewLine & _
                                  "var info = new Array(); " & Environment.NewLine & _
                                  "for (var i = 0; i < markerArr.length; i++) {" & Environment.NewLine & _
                                  "(function(){" & Environment.NewLine & _
                                  "var p0 = markerArr[i].point.split("","")[0];" & Environment.NewLine & _
                                  "var p1 = markerArr[i].point.split("","")[1]; " & Environment.NewLine & _
                                  "point[i] = new window.BMap.Point(p0, p1); " & Environment.NewLine & _
                                  "marker[i] = new window.BMap.Marker(point[i]); " & Environment.NewLine & _
                                  "map.addOverlay(marker[i]);" & Environment.NewLine & _
                                  "marker[i].setAnimation(BMAP_ANIMATION_BOUNCE); " & Environment.NewLine & _
                                  "var label = new window.BMap.Label(markerArr[i].unitname, { offset: new window.BMap.Size(20, -10) });" & Environment.NewLine & _
                                  "marker[i].setLabel(label);" & Environment.NewLine & _
                                  "info[i] = new window.BMap.InfoWindow(""<p style=’font-size:12px;lineheight:1.8em;’>"" + markerArr[i].unitname + ""</br>"" + markerArr[i].brname + ""</br>"" + markerArr[i].sitename + ""</br>地址："" + markerArr[i].address + ""</br>"" + markerArr[i].BrContactPerson + ""</br> 电话："" + markerArr[i].tel + ""</br></p>""); " & Environment.NewLine & _
                                  "var index = i;" & Environment.NewLine & _
                                  "marker[i].addEventListener(""mouseover"", function () {" & Environment.NewLine & _
                                  "this.openInfoWindow(info[index]);" & Environment.NewLine & _
                                  "});" & Environment.NewLine & _
                                  "})();" & Environment.NewLine & _
                                  "}" & Environment.NewLine & _
                                  "}" & Environment.NewLine & _
                                  "function map_load() {" & Environment.NewLine & _
                                  "var load = document.createElement(""script"");" & Environment.NewLine & _
                                  "load.src = ""http://api.map.baidu.com/api?v=1.4&callback=map_init"";" & Environment.NewLine & _
                                  "document.body.appendChild(load);" & Environment.NewLine & _
                                  "}" & Environment.NewLine & _
                                  "window.onload = map_load;" & Environment.NewLine & _
                                  "</script>" & Environment.NewLine & _
                                  "</body>" & Environment.NewLine & _
                                  "</html>"

    ''' <summary>
    ''' Set only by the constructor and read by the Loaded handler, so they hold the caller's values
    ''' by the time the page is built.
    ''' </summary>
    Dim the_unitname As String = ""
    Dim the_brname As String = ""
    Dim the_sitename As String = ""
    Dim the_gpse As String = ""
    Dim the_gpsn As String = ""
    Dim the_address As String = ""
    Dim the_contactperson As String = ""
    Dim the_tel As String = ""
    Private Sub Window_FLJC_Maps_Loaded(sender As System.Object, e As System.Windows.RoutedEventArgs) Handles MyBase.Loaded
        Try
            Me.Cursor = System.Windows.Input.Cursors.Wait
            Me.middle_html = Environment.NewLine & " { unitname: ""单位名称：" & JsText(WebUtility.HtmlEncode(the_unitname)) & """," & _
                                                    "brname: ""下属机构名称：" & JsText(WebUtility.HtmlEncode(the_brname)) & """," & _
                                                    "sitename: ""场所名称：" & JsText(WebUtility.HtmlEncode(the_sitename)) & """, " & _
                                                    "point: """ & JsText(the_gpse) & "," & JsText(the_gpsn) & """, " & _
                                                    "address: """ & JsText(WebUtility.HtmlEncode(the_address)) & """ ," & _
                                                    "BrContactPerson: ""联系人：" & JsText(WebUtility.HtmlEncode(the_contactperson)) & """, " & _
                                                    "tel: """ & JsText(WebUtility.HtmlEncode(the_tel)) & """ }"
            ' The same file is overwritten on every load; if the Maps\Map folder is missing under
            ' the base directory, the StreamWriter constructor throws and the catch reports it.
            Using sw As New StreamWriter(System.AppDomain.CurrentDomain.BaseDirectory & "Maps\Map\test.html")
                sw.Write(Encoding.UTF8.GetString(Encoding.UTF8.GetBytes(Me.top_html)))
                sw.WriteLine(Encoding.UTF8.GetString(Encoding.UTF8.GetBytes(Me.middle_html)))
                sw.WriteLine(Encoding.UTF8.GetString(Encoding.UTF8.GetBytes(Me.bottom_html)))
                sw.Close()
            End Using
            ' Navigation comes after the Using block so the file is fully written and closed
            ' before the browser reads it.
            Me.WebBrowser1.Navigate(New Uri(System.AppDomain.CurrentDomain.BaseDirectory & "Maps\Map\test.html"))
            Me.Cursor = System.Windows.Input.Cursors.Arrow

        Catch ex As System.Exception
            ' Any failure, whether writing the file or navigating, restores the cursor and shows
            ' the message instead of propagating.
            Me.Cursor = System.Windows.Input.Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SYS_IsRegister.SoftWare_Name)
            Exit Sub
        End Try
    End Sub
    Private Shared Function JsText(ByVal value As String) As String
        Dim sb As New StringBuilder()
        For Each c As Char In If(value, "")
            Select Case c
                Case "\"c
                    sb.Append("\\")
                Case """"c
                    sb.Append("\""")
                Case "'"c
                    sb.Append("\'")
                Case "<"c, ">"c, "&"c
                    sb.AppendFormat("\u{0:x4}", AscW(c))
                Case Else
                    If AscW(c) < 32 OrElse c = ChrW(&H2028) OrElse c = ChrW(&H2029) Then
                        sb.AppendFormat("\u{0:x4}", AscW(c))
                    Else
                        sb.Append(c)
                    End If
            End Select
        Next
        Return sb.ToString()
    End Function
    ''' <summary>
    ''' Only stores the values; nothing is built until the window's Loaded event.
    ''' </summary>
    Sub New(ByVal UnitName As String, _
            ByVal brname As String, _
            ByVal sitename As String, _
            ByVal gpse As String, _
            ByVal gpsn As String, _
            ByVal address As String, _
            ByVal contactperson As String, _
            ByVal tel As String)

        ' 该调用是 Windows 窗体设计器所必需的。
        InitializeComponent()
        the_unitname = UnitName
        the_brname = brname
        the_sitename = sitename
        the_gpse = gpse
        the_gpsn = gpsn
        the_address = address
        the_contactperson = contactperson
        the_tel = tel

        ' 在 InitializeComponent() 调用之后添加任何初始化。
    End Sub

End Class
