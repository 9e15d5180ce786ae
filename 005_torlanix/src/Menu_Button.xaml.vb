Imports System.Windows.Controls
Imports System.Windows.Input
Imports System.Windows.Media
Imports System.Windows.Controls.Primitives

Partial Public Class Menu_Button
    Inherits UserControl
   Dim StrCoordinate_xy As ScaleTransform
    ''' <summary>
    ''' Only the image reacts to hover, not the label or corner badge.
    ''' </summary>
    Private Sub the_Image_MouseEnter(ByVal sender As System.Object, ByVal e As System.Windows.Input.MouseEventArgs) Handles the_Image.MouseEnter
        Me.Cursor = Cursors.Hand
        ' Grows the whole border by 15% about the image centre; a 48 by 48 image gives 24, 24.
        StrCoordinate_xy = New ScaleTransform With {.ScaleX = 1.15, .ScaleY = 1.15}
        StrCoordinate_xy.CenterX = the_Image.Width / 2
        StrCoordinate_xy.CenterY = the_Image.Height / 2
        the_Border.RenderTransform = StrCoordinate_xy
    End Sub
    Private Sub the_Image_MouseLeave(ByVal sender As System.Object, ByVal e As System.Windows.Input.MouseEventArgs) Handles the_Image.MouseLeave
        Me.Cursor = Cursors.Arrow
        ' Scale 1 restores normal size about the same centre.
        StrCoordinate_xy = New ScaleTransform With {.ScaleX = 1, .ScaleY = 1}
        StrCoordinate_xy.CenterX = the_Image.Width / 2
        StrCoordinate_xy.CenterY = the_Image.Height / 2
        the_Border.RenderTransform = StrCoordinate_xy
    End Sub

End Class
