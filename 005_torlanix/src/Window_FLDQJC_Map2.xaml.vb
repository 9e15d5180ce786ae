Imports Microsoft.Win32
Imports System.Xml
Imports MapInfo.Engine
Imports MapInfo.Data
Imports MapInfo.Geometry
Imports MapInfo.Mapping
Imports MapInfo.Styles
Imports System.IO
Imports System.Data.SqlClient
Imports System.Windows
Imports System.Windows.Input
Partial Public Class Window_FLDQJC_Map2
    Inherits System.Windows.Window

    ''' <summary>
    ''' Connection string field; Window_Loaded builds conn1 from the global ConntionString_SQL
    ''' instead, and every query here goes through the_svc.
    ''' </summary>
    Private connstring As String
    Dim conn1 As SqlConnection
    Dim command1 As SqlCommand
    Dim command2 As SqlCommand
    Dim da1 As SqlDataAdapter
    Dim da2 As SqlDataAdapter
    Dim ds1 As DataSet
    Dim ds2 As DataSet
    Dim myds As DataSet
    Dim dt As DataTable = Nothing
    Dim mydt As DataTable = Nothing
    Dim drAdd As DataRow = Nothing
    ''' <summary>
    ''' notcontain is filled in Window_Loaded and is appended directly after Maps_Filter, so
    ''' Maps_Filter must already supply the WHERE clause that its leading "and" continues.
    ''' </summary>
    Dim contain As String
    Dim notcontain As String
    Dim jd As String
    Dim txtMsg As String
    Dim txtAffectRows As Integer = 0
    ''' <summary>
    ''' Service object through which every query in this window runs; each call returns a DataSet.
    ''' </summary>
    Dim the_svc As New SVC.Service1
    Dim sp As Boolean = True
    '定义虚拟数据集用于表现数据
    Dim DQJC_Map As DataSet


    Public Sub New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' Hides the window, loads the grid and writes the map's point file, then shows the window
    ''' again on both the success and the error path.
    ''' </summary>
    Private Sub Window_Loaded(sender As Object, e As RoutedEventArgs) Handles MyBase.Loaded
        Me.Hide()
        Try
            Me.Cursor = Cursors.Wait
            ''更改界面样式
            StyleValue = Me
            ZT_Style(StyleValue)
            conn1 = New SqlConnection(ConntionString_SQL)
            ' Drops rows whose name, site, district, GPS, industry, address or contact fields are
            ' null, '--' or empty; ValidDate and Testmark are only checked for null, and the phone
            ' field is not compared with '--'.
            notcontain = " and UnitName is not null and UnitName != '--' and UnitName != '' " _
                    & "and BrName is not null and BrName != '--' and BrName != '' " _
                    & "and SiteName is not null and SiteName != '--' and SiteName != '' " _
                    & "and District is not null and District != '--' and District != '' " _
                    & "and SiteGPS_E is not null and SiteGPS_E != '--' and SiteGPS_E != '' " _
                    & "and SiteGPS_N is not null and SiteGPS_N != '--' and SiteGPS_N != '' " _
                    & "and IndustryType is not null and IndustryType != '--' and IndustryType != '' " _
                    & "and BrAddress is not null and BrAddress != '--' and BrAddress != '' " _
                    & "and ValidDate is not null and Testmark is not null " _
                    & "and BrContactPerson is not null and BrContactPerson != '--' and BrContactPerson != '' " _
                    & "and BrContactPerson_TEL is not null and BrContactPerson_TEL != ''"
            ' Apostrophes in the unit code and licence number are doubled so they stay inside the
            ' SQL literals; global_sql is appended after them and extends the same WHERE clause.
            Me.DQJC_Map = Me.the_svc.EXE_SQL_CAL("", "SELECT * FROM View_FLDQJC_SiteYear WHERE  DetectionUnit_Code ='" & Replace(DetectionUnit_Code, "'", "''") & "' and LicenseNumber='" & Replace(LicenseNumber, "'", "''") & "'" & global_sql, txtMsg, txtAffectRows, sp, False, True, Nothing, Province, DetectionUnit, LicenseNumber, sp1, True)
            ' The grid is bound only when a result set came back, and its first row is
            ' preselected.
            If Me.DQJC_Map IsNot Nothing AndAlso Me.DQJC_Map.Tables.Count <> 0 Then
                Me.View_FLDQJC_SiteYearDataGrid.ItemsSource = DQJC_Map.Tables(0).DefaultView
                Me.View_FLDQJC_SiteYearDataGrid.SelectedIndex = 0
            End If
            ' Len returns 0 for both Nothing and an empty string, so an unset Maps_Filter takes
            ' the Else branch and no map points are written.
            If Len(Maps_Filter) > 0 Then         ''如果单位相关信息不完整，要在查询中去除，以便地图的定位
                ' ds1 applies notcontain but ds2 does not, so the labels show mappable and total
                ' counts. Example: 40 rows match Maps_Filter and 5 lack SiteGPS_N, so Label3 shows
                ' 35 and Label12 shows 40.
                ds1 = the_svc.EXE_SQL_CAL("", "select UnitName,BrName,SiteName,District,SiteGPS_E,SiteGPS_N,IndustryType,BrAddress,GPSTag,ValidDate,TestMark,BrContactPerson,BrContactPerson_TEL,BrContactPerson_TEL1 from View_FLDQJC_SiteYear " + Maps_Filter + notcontain, txtMsg, txtAffectRows, sp, False, True, Nothing, Province, DetectionUnit, LicenseNumber, sp1, True)
                ds2 = the_svc.EXE_SQL_CAL("", "select UnitName,BrName,SiteName,District,SiteGPS_E,SiteGPS_N,IndustryType,BrAddress,GPSTag,ValidDate,TestMark,BrContactPerson,BrContactPerson_TEL,BrContactPerson_TEL1 from View_FLDQJC_SiteYear " + Maps_Filter, txtMsg, txtAffectRows, sp, False, True, Nothing, Province, DetectionUnit, LicenseNumber, sp1, True)
                dt = ds1.Tables(0)
                Try
                    ' The path is relative to the process's current directory, and the file is
                    ' overwritten on each load.
                    Using objWrite As New XmlTextWriter(System.IO.Directory.GetCurrentDirectory + "\database\GPS_MultiplePoint\GPS.xml", Nothing)
                    objWrite.WriteStartDocument()
                    objWrite.Formatting = System.Xml.Formatting.Indented
                    objWrite.WriteStartElement("NewDataSet")
                    ' One Table1 element is written per ds1 row, in query order, so only rows that
                    ' passed notcontain become points.
                    For i = 0 To dt.Rows.Count - 1
                        objWrite.WriteStartElement("Table1")
                        ' Field values are converted from Object to String. GPSTag and
                        ' BrContactPerson_TEL1 are not in notcontain, so a null there throws, the
                        ' Catch below reports it, and the page is not navigated.
                        objWrite.WriteElementString("UnitName", dt.Rows(i)("UnitName"))
                        objWrite.WriteElementString("BrName", dt.Rows(i)("BrName"))
                        objWrite.WriteElementString("SiteName", dt.Rows(i)("SiteName"))
                        objWrite.WriteElementString("District", dt.Rows(i)("District"))
                        objWrite.WriteElementString("SiteGPS_E", dt.Rows(i)("SiteGPS_E"))
                        objWrite.WriteElementString("SiteGPS_N", dt.Rows(i)("SiteGPS_N"))
                        objWrite.WriteElementString("IndustryType", dt.Rows(i)("IndustryType"))
                        objWrite.WriteElementString("BrAddress", dt.Rows(i)("BrAddress"))
                        objWrite.WriteElementString("GPSTag", dt.Rows(i)("GPSTag"))
                        objWrite.WriteElementString("ValidDate", dt.Rows(i)("ValidDate"))
                        objWrite.WriteElementString("TestMark", dt.Rows(i)("TestMark"))
                        objWrite.WriteElementString("BrContactPerson", dt.Rows(i)("BrContactPerson"))
                        objWrite.WriteElementString("BrContactPerson_TEL", dt.Rows(i)("BrContactPerson_TEL"))
                        objWrite.WriteElementString("BrContactPerson_TEL1", dt.Rows(i)("BrContactPerson_TEL1"))
                        objWrite.WriteEndElement()
                    Next
                    objWrite.WriteEndElement()
                    objWrite.WriteEndDocument()
                    objWrite.Close()
                    End Using
                    ' Navigation happens only after the Using block has closed GPS.xml.
                    Me.WebBrowser1.Navigate(System.IO.Directory.GetCurrentDirectory + "\database\GPS_MultiplePoint\GPS_FLDQJC.html")
                Catch ex As Exception
                    Me.Cursor = Cursors.Arrow
                    MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
                End Try
                ' Replaces the unfiltered view bound earlier, and runs even if writing the XML
                ' failed.
                Me.View_FLDQJC_SiteYearDataGrid.ItemsSource = ds1.Tables(0).DefaultView
                ' Label3 holds the filtered row count and Label12 the unfiltered one.
                Me.Label3.Content = ds1.Tables(0).Rows.Count()
                Me.Label12.Content = ds2.Tables(0).Rows.Count()
            Else
                Try
                    ' With no filter, GPS.xml is rewritten with only an empty Table0 element, so
                    ' earlier points are cleared; the browser is not navigated.
                    Dim objWrite As New XmlTextWriter(System.IO.Directory.GetCurrentDirectory + "\database\GPS_MultiplePoint\GPS.xml", Nothing)
                    objWrite.WriteStartDocument()
                    objWrite.Formatting = System.Xml.Formatting.Indented
                    objWrite.WriteStartElement("NewDataSet")
                    objWrite.WriteStartElement("Table0")
                    objWrite.WriteEndElement()
                    ' Closes NewDataSet as a full end tag.
                    objWrite.WriteFullEndElement()
                    objWrite.WriteEndDocument()
                    objWrite.Close()
                Catch ex As Exception
                    Me.Cursor = Cursors.Arrow
                    MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
                End Try
            End If
            Me.Cursor = Cursors.Arrow
            Me.Show()
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
            Me.Show()
        End Try
    End Sub
End Class
