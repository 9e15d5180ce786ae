''' <summary>
''' Window that hosts the acceptance report page (Page_FLYSJC_XJZH) in Frame1. The callers set its
''' title and Frame1.Source; the report page's own exit button closes it.
''' </summary>
Public Class Page_FLYSJC_Main_sub1

    Private Sub Page_FLYSJC_Main_sub1_Loaded(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles Me.Loaded
        Try
            StyleValue = Me
            ZT_Style(StyleValue)
        Catch ex As Exception
            MsgBox("错误：" & ex.Message, MsgBoxStyle.Critical, SoftWare_Name)
        End Try
    End Sub

End Class
