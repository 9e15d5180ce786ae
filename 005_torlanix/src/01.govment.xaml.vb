' Spins a small model and links hovering over it to the owning window. On load the control sizes
' itself to 180 by 180, registers its named parts in its own name scope, and advances YRotate on
' every rendered frame until it is unloaded. Entering the model expands main_window's Button2 and
' asks that window to show Class_ToDo.the_province_news, and leaving collapses the button again,
' so main_window must be set before any hover.
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Media
Imports System.Windows.Controls.Primitives
Imports System.Windows.Media.Animation
Imports TorlaLia.SyncNavigator.ThirdPartyLib

Partial Public Class earth_msg
    Inherits UserControl
    Dim StrCoordinate_xy As ScaleTransform
    Public main_window As Window_Main
	Private  isstop As Boolean = False
    Private Sub earth_msg_Loaded(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs) Handles Me.Loaded
        NameScope.SetNameScope(Me, New NameScope)
        Me.RegisterName("YRotate", YRotate)
        Me.RegisterName("earthoffset", earthoffset)
        Me.RegisterName("cam", cam)
        ' Removing first keeps a single subscription when Loaded fires again after the control
        ' re-enters the tree.
        RemoveHandler CompositionTarget.Rendering, AddressOf CompositionTarget_Rendering
        AddHandler CompositionTarget.Rendering, AddressOf CompositionTarget_Rendering
        Me.Width = 180
        Me.Height = 180
    End Sub

    ''' <summary>
    ''' Without this, the static Rendering event keeps calling and referencing the control after it
    ''' leaves the tree.
    ''' </summary>
    Private Sub earth_msg_Unloaded(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs) Handles Me.Unloaded
        RemoveHandler CompositionTarget.Rendering, AddressOf CompositionTarget_Rendering
    End Sub

    Private Sub earthmodel_MouseLeftButtonDown(ByVal sender As System.Object, ByVal e As System.Windows.Input.MouseButtonEventArgs)
    End Sub


    Private Sub earthmodel_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs)
        StrCoordinate_xy = New ScaleTransform With {.ScaleX = 1, .ScaleY = 1}
        StrCoordinate_xy.CenterX = 0
        ' CenterX 0 with CenterY at half the height (20 for a 40-pixel button) anchors the scaling
        ' at the midpoint of the left edge; Main_Window names the same field, since VB ignores
        ' case.
        StrCoordinate_xy.CenterY = main_window.Button2.ActualHeight / 2
        Main_Window.Button2.RenderTransform = StrCoordinate_xy
        main_window.Show_News(Class_ToDo.the_province_news)

    End Sub

    Private Sub earthmodel_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs)
        ' A near-zero ScaleX squeezes the button to a sliver at its left edge, while its layout
        ' space stays reserved.
        StrCoordinate_xy = New ScaleTransform With {.ScaleX = 0.00001, .ScaleY = 1}
        StrCoordinate_xy.CenterX = 0
        StrCoordinate_xy.CenterY = main_window.Button2.ActualHeight / 2
        Main_Window.Button2.RenderTransform = StrCoordinate_xy
    End Sub
    Private Sub CompositionTarget_Rendering(ByVal sender As Object, ByVal e As System.EventArgs)
        ' The angle steps per frame, not per second: at 60 fps one turn takes 900 frames, about 15
        ' s, and 360.4 wraps to 0.
        YRotate.Angle += 0.4
        If YRotate.Angle > 360 Then
            YRotate.Angle = 0
        End If
        If isstop = True Then
            AddHandler CompositionTarget.Rendering, AddressOf CompositionTarget_Rendering
            isstop = True
        End If
	End Sub
End Class
