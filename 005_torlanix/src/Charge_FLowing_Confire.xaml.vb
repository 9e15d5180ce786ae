''' <summary>
''' Empty window class opened by a double-click on a charge-flow grid row.
''' </summary>
Public Class Charge_FLowing_Confire

End Class
