Imports System.Data.OleDb
Imports System.IO
Imports System.Windows.Input

''' <summary>
''' Imports picture files into Public_FileStore. Window_Public_FileStore opens it to import the
''' original-record pages of a report (single_file False) or to replace the selected one (an
''' ImagesID and single_file True); Page_FLDQJC_UnitsFile_Charge opens it for the entrustment
''' letter (file_type 1) or the feedback form (file_type 2) of a unit, which Window_Show_Image
''' shows by ItemID and BusinessSubType1. DialogResult is True once a file is stored.
''' </summary>
Partial Public Class Window_Public_FileStoreImport

    Dim sSerialnumber As String
    Dim sBusinessType As String
    Dim sBusinessSubType1 As String
    Dim sImagesID As String
    ''' <summary>
    ''' single_file only decides whether the file dialog lets the user pick several files. Whether a
    ''' row is updated or inserted depends on sImagesID alone.
    ''' </summary>
    Dim single_file As Boolean
    ''' <summary>
    ''' file_type 0 stores the fixed label 原始记录文件 in FileType. Any other value stores
    ''' sBusinessSubType1 there instead.
    ''' </summary>
    Dim file_type As Integer
    Dim sItemID As String
    Dim the_svc As New SVC.Service1
    ''' <summary>
    ''' Read_The_Net_Type is handed to CommunicationLine when the window loads. Button_Import_Click
    ''' later passes it on to GetConnectionStrings.
    ''' </summary>
    Dim Read_The_Net_Type As String

    ''' <summary>
    ''' The constructor stores every argument as given and does nothing else. InitializeComponent
    ''' runs first so that the named controls exist before any handler can touch them.
    ''' </summary>
    Public Sub New(ByVal serialnumber As String, ByVal businessType As String, ByVal businessSubType1 As String, ByVal imagesID As String, ByVal is_single As Boolean, ByVal filetype As Integer, ByVal itemID As String)
        InitializeComponent()
        sSerialnumber = serialnumber
        sBusinessType = businessType
        sBusinessSubType1 = businessSubType1
        sImagesID = imagesID
        single_file = is_single
        file_type = filetype
        sItemID = itemID
    End Sub

    Private Sub Window_Loaded(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles MyBase.Loaded
        Try
            StyleValue = Me
            ZT_Style(StyleValue)
            Window_FLDQJC_ReportManage.CommunicationLine(Read_The_Net_Type)
            ' The title bar reads 导入 followed by sBusinessSubType1, so the caller's subtype names
            ' the dialog.
            CreateWindowTitleBar1(Me, Me.grid_main, Nothing, Nothing, "", 0, 2, Nothing, Nothing, 0, 35, "导入" & sBusinessSubType1, Nothing, "0")
        Catch ex As Exception
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, "提示")
        End Try
    End Sub

    Private Sub Button_Select_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles Button_Select.Click
        Dim ofd As New Microsoft.Win32.OpenFileDialog()
        ofd.Filter = "JPG图片文件|*.jpg|PNG图片文件|*.png"
        ' With single_file True only one file can be chosen, which fits replacing a single stored
        ' image.
        ofd.Multiselect = Not single_file
        If ofd.ShowDialog = True Then
            ' An accepted selection replaces the list instead of adding to it. A cancelled dialog
            ' leaves the earlier list untouched.
            ListBox_Files.Items.Clear()
            For Each f As String In ofd.FileNames
                ListBox_Files.Items.Add(f)
            Next
            ' Selecting index 0 raises SelectionChanged, so the first chosen file is previewed at
            ' once.
            ListBox_Files.SelectedIndex = 0
        End If
    End Sub

    Private Sub ListBox_Files_SelectionChanged(ByVal sender As System.Object, ByVal e As System.Windows.Controls.SelectionChangedEventArgs) Handles ListBox_Files.SelectionChanged
        If ListBox_Files.SelectedItem IsNot Nothing Then
            ' The dialog returns full paths, so each list entry becomes an absolute file URI for
            ' the preview bitmap.
            Image_Preview.Source = New BitmapImage(New Uri(ListBox_Files.SelectedItem.ToString))
        End If
    End Sub

    Private Sub Button_Import_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles Button_Import.Click
        If ListBox_Files.Items.Count = 0 Then
            MsgBox("请选择要导入的文件！", MsgBoxStyle.Information, "提示")
            Exit Sub
        End If
        Try
            Me.Cursor = Cursors.Wait
            ' One connection serves the whole batch. Using closes it even when a command throws.
            Using connection As New OleDbConnection(the_svc.GetConnectionStrings(1, True, Read_The_Net_Type, Province, DetectionUnit, LicenseNumber, sp1, True))
                connection.Open()
                ' Each file runs its own command with no enclosing transaction. Rows written
                ' before a failing file stay written, the Catch reports the error and the dialog
                ' stays open.
                For Each f As String In ListBox_Files.Items
                    Dim command As OleDbCommand
                    If sImagesID <> "" Then
                        ' OleDb binds ? placeholders by position, not by name, so the parameters
                        ' must be added in exactly the order of the ? marks.
                        command = New OleDbCommand("update Public_FileStore set JPGImage=?,FileName=? where ImagesID=? and LicenseNumber=?", connection)
                        command.Parameters.AddWithValue("@JPGImage", File.ReadAllBytes(f))
                        command.Parameters.AddWithValue("@FileName", Path.GetFileName(f))
                        command.Parameters.AddWithValue("@ImagesID", sImagesID)
                        command.Parameters.AddWithValue("@LicenseNumber", LicenseNumber & "")
                    Else
                        command = New OleDbCommand("insert into Public_FileStore(ImagesID,ItemID,SerialNumber,BusinessType,BusinessSubType1,JPGImage,FileName,FileType,LicenseNumber) values(?,?,?,?,?,?,?,?,?)", connection)
                        ' A new Guid per file means every imported file becomes its own row.
                        command.Parameters.AddWithValue("@ImagesID", Guid.NewGuid.ToString)
                        ' Appending "" turns a Nothing field into an empty string, so no parameter
                        ' value is Nothing.
                        command.Parameters.AddWithValue("@ItemID", sItemID & "")
                        command.Parameters.AddWithValue("@SerialNumber", sSerialnumber & "")
                        command.Parameters.AddWithValue("@BusinessType", sBusinessType & "")
                        command.Parameters.AddWithValue("@BusinessSubType1", sBusinessSubType1 & "")
                        command.Parameters.AddWithValue("@JPGImage", File.ReadAllBytes(f))
                        command.Parameters.AddWithValue("@FileName", Path.GetFileName(f))
                        command.Parameters.AddWithValue("@FileType", If(file_type = 0, "原始记录文件", sBusinessSubType1 & ""))
                        command.Parameters.AddWithValue("@LicenseNumber", LicenseNumber & "")
                    End If
                    command.ExecuteNonQuery()
                Next
            End Using
            Me.Cursor = Cursors.Arrow
            MsgBox("导入成功！", MsgBoxStyle.Information, "提示")
            ' Setting DialogResult to True ends ShowDialog in the caller with True. That is how
            ' the opener learns a file was stored.
            Me.DialogResult = True
            Me.Close()
        Catch ex As Exception
            Me.Cursor = Cursors.Arrow
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        End Try
    End Sub

    Private Sub Button_Close_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles Button_Close.Click
        ' DialogResult False tells the caller that nothing was imported.
        Me.DialogResult = False
        Me.Close()
    End Sub

End Class
