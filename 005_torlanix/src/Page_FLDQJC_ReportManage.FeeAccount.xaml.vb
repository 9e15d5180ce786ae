Partial Public Class Page_FLDQJC_ReportManage
    Inherits System.Windows.Controls.Page

    ''' <summary>
    ''' The fee sheet is built by the window twin's shared FLDQJC_Account, with this page's controls,
    ''' its own TestItemNumber and fields.
    ''' </summary>
    Private Sub FLDQJC_Account(ByVal warning As Boolean)
        Window_FLDQJC_ReportManage.FLDQJC_Account(warning, Me, Label_Serialnumber, TextBox_TestDate, FLDQJC_TestItemDataGrid, TextBox_UnitID, TextBox_SiteYearID, TextBox_Account, AddressOf TestItemNumber, the_svc, DaSet, dt, txtMsg, txtAffectRows)
    End Sub

End Class
