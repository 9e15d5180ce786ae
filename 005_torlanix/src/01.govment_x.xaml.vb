' Spins a larger, 680 by 680 model with three rotations driven from every rendered frame. On load
' the control registers its named parts in its own name scope and subscribes to
' CompositionTarget.Rendering, and on unload it unsubscribes. Each rotation advances on its own
' and wraps back to 0 once it passes 360.
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Media
Imports System.Windows.Controls.Primitives
Imports System.Windows.Media.Animation
Imports TorlaLia.SyncNavigator.ThirdPartyLib


Partial Public Class earth_msg_X
    Inherits UserControl
    Dim StrCoordinate_xy As ScaleTransform
	Private  isstop As Boolean = False
    Private Sub earth_msg_Loaded(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs) Handles Me.Loaded
        NameScope.SetNameScope(Me, New NameScope)
        Me.RegisterName("YRotate", YRotate)
        Me.RegisterName("YRotate2", YRotate2)
        Me.RegisterName("YRotate3", YRotate3)
        Me.RegisterName("earthoffset", earthoffset)
        Me.RegisterName("cam", cam)
        ' Removing before adding leaves one subscription even if Loaded fires repeatedly.
        RemoveHandler CompositionTarget.Rendering, AddressOf CompositionTarget_Rendering
        AddHandler CompositionTarget.Rendering, AddressOf CompositionTarget_Rendering
        Me.Width = 680
        Me.Height = 680
    End Sub

    Private Sub earth_msg_Unloaded(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs) Handles Me.Unloaded
        ' Stops the per-frame updates and drops the static event's reference to this control.
        RemoveHandler CompositionTarget.Rendering, AddressOf CompositionTarget_Rendering
    End Sub

    Private Sub earthmodel_MouseLeftButtonDown(ByVal sender As System.Object, ByVal e As System.Windows.Input.MouseButtonEventArgs)
    End Sub


    Private Sub earthmodel_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs)
 
	End Sub

    Private Sub earthmodel_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs)
    End Sub
    Private Sub CompositionTarget_Rendering(ByVal sender As Object, ByVal e As System.EventArgs)
        YRotate.Angle += 0.4
        If YRotate.Angle > 360 Then
            YRotate.Angle = 0
        End If
        ' YRotate2 turns 1.5 times as fast as the other two: at 60 fps it completes a turn in 600
        ' frames, about 10 s, against 900 frames, about 15 s.
        YRotate2.Angle += 0.6
        If YRotate2.Angle > 360 Then
            YRotate2.Angle = 0
        End If
        YRotate3.Angle += 0.4
        If YRotate3.Angle > 360 Then
            YRotate3.Angle = 0
        End If
        If isstop = True Then
            AddHandler CompositionTarget.Rendering, AddressOf CompositionTarget_Rendering
            isstop = True
        End If
    End Sub
End Class
