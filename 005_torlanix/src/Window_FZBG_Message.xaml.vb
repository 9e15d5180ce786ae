Imports C1.WPF.FlexGrid
Imports System.Windows
''' <summary>
''' Layout, field defaults and always-on-top behaviour are set only in the XAML.
''' </summary>
Public Class Window_FZBG_Message

End Class
