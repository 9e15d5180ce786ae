''' <summary>
''' The data context Page_FLSJSH_YSJC_ProjectArchives.xaml sets on Grid_Main (Common:ItemOp). Nothing
''' binds to a member of it: the page puts the selected row into WrapPanel_tblItem's DataContext itself.
''' </summary>
Public Class ItemOp

End Class
