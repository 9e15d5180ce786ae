Imports System.Data.SqlClient
Partial Public Class Window_System_Limits
    Inherits System.Windows.Window



End Class
