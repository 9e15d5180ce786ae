Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Controls.Primitives
Imports System.Windows.Media.Animation

Partial Public Class Page_FLSJSH_XJ
    Inherits System.Windows.Controls.Page

End Class
