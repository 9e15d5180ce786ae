' Shows one stored JPEG for an item in an image control. The constructor records the item ID and a
' file type. On load, type 1 or 2 chooses which business subtype of Public_FileStore is queried,
' also filtered by the current license number and global_sql. The JPGImage bytes of the first
' returned row are then decoded into a bitmap. Any error restores the cursor and shows a message,
' and the window stays open.
Imports System
Imports System.Data
Imports System.Data.SqlClient
Imports System.Data.SqlServerCe
Imports System.IO
Imports Microsoft.Win32
Imports System.Windows.Media

Partial Public Class Window_Show_Image
    Dim txtMsg As String = ""
    Dim txtAffectRows As Int32 = 0                       '返回被影象的行数
    Dim daSet As New DataSet                      '数据集
    ''' <summary>
    ''' Any value other than 1 or 2 runs no query, so no image is shown.
    ''' </summary>
    Dim filetype As Integer = 1
    Dim itemid As String = ""
    Private the_svc As New SVC.Service1
    Dim sp As Boolean = True
    Dim sql As String
    Private Sub Window_Loaded(sender As Object, e As System.Windows.RoutedEventArgs) Handles Me.Loaded

        Try
            StyleValue = Me
            ZT_Style(StyleValue)

            CreateWindowTitleBar1(Me, grid_main, Nothing, Nothing, "", 0, 2, Nothing, Nothing, 0, 35, "显示", Visibility.Collapsed, "0")    '创建标题栏
            Me.Cursor = System.Windows.Input.Cursors.Wait
            If (filetype = 1) Then
                sql = "select * FROM Public_FileStore where ItemID='" & Replace(itemid, "'", "''") & "' and BusinessSubType1='检测委托书' and LicenseNumber='" & Replace(LicenseNumber, "'", "''") & "'" & global_sql
                daSet = the_svc.EXE_SQL_CAL("", sql,
                                                  txtMsg, txtAffectRows, sp, False, True, Nothing, Province, DetectionUnit, LicenseNumber, sp1, True)
            End If
            If (filetype = 2) Then
                sql = "select * FROM Public_FileStore where ItemID='" & Replace(itemid, "'", "''") & "' and BusinessSubType1='意见反馈表' and LicenseNumber='" & Replace(LicenseNumber, "'", "''") & "'" & global_sql
                daSet = the_svc.EXE_SQL_CAL("", sql,
                                                  txtMsg, txtAffectRows, sp, False, True, Nothing, Province, DetectionUnit, LicenseNumber, sp1, True)
            End If

            ' Decoding happens only when the reported row count is above zero, and only the first
            ' row is used even if several match.
            If txtAffectRows > 0 Then
                ' A null or non-byte value here throws, and the handler below reports it.
                Dim jpg As Byte() = daSet.Tables(0).Rows(0)("JPGImage")

                Dim ms As New System.IO.MemoryStream(jpg)
                Dim bitmap As New System.Windows.Media.Imaging.BitmapImage()
                bitmap.BeginInit()
                bitmap.StreamSource = ms
                bitmap.EndInit()
                Notes_ReportType.Source = bitmap
                Notes_ReportType.StretchDirection = Controls.StretchDirection.DownOnly '只有控件大于容器时,控件才会缩小
            End If
            Me.Cursor = System.Windows.Input.Cursors.Arrow
        Catch ex As Exception
            Me.Cursor = System.Windows.Input.Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
            Return
        End Try

    End Sub

    ''' <summary>
    ''' The fields are set here, before the window loads, so Window_Loaded sees the caller's item ID
    ''' and type.
    ''' </summary>
    Public Sub New(item_id As String, file_type As Integer)

        ' 此调用是设计器所必需的。
        InitializeComponent()
        itemid = item_id
        filetype = file_type
        ' 在 InitializeComponent() 调用之后添加任何初始化。

    End Sub
End Class
