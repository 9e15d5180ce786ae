Option Explicit On
Option Infer Off

Imports System.Windows
Imports System.Windows.Media.Animation
Imports System.Windows.Controls.Primitives
Imports System.Windows.Forms
Imports System.Windows.Controls


Partial Public Class Window_System_Limits
    Inherits System.Windows.Window
    Implements System.Windows.Markup.IComponentConnector

End Class
