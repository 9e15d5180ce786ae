' Makes an image tile with a caption that grows by 15 percent and shows a hand cursor while
' hovered, then returns to normal size and arrow on leave. ImagePath and MenuText pass straight
' through to the image and text elements without storing anything themselves.
Imports System.Windows.Controls
Imports System.Windows.Input
Imports System.Windows.Media
Imports System.Windows.Controls.Primitives

Partial Public Class Menu_Button
    Inherits UserControl
   Dim StrCoordinate_xy As ScaleTransform
    Private Sub the_Image_MouseEnter(ByVal sender As System.Object, ByVal e As System.Windows.Input.MouseEventArgs) Handles the_Image.MouseEnter
        Me.Cursor = Cursors.Hand
        StrCoordinate_xy = New ScaleTransform With {.ScaleX = 1.15, .ScaleY = 1.15}
        ' Width and Height are the declared sizes, not ActualWidth or ActualHeight, so a 100 by
        ' 100 image gives centre (50, 50) and grows 7.5 pixels on each side; an unsized image
        ' gives NaN here.
        StrCoordinate_xy.CenterX = the_Image.Width / 2
        StrCoordinate_xy.CenterY = the_Image.Height / 2
        the_Border.RenderTransform = StrCoordinate_xy
    End Sub
    Private Sub the_Image_MouseLeave(ByVal sender As System.Object, ByVal e As System.Windows.Input.MouseEventArgs) Handles the_Image.MouseLeave
        Me.Cursor = Cursors.Arrow
        StrCoordinate_xy = New ScaleTransform With {.ScaleX = 1, .ScaleY = 1}
        StrCoordinate_xy.CenterX = the_Image.Width / 2
        StrCoordinate_xy.CenterY = the_Image.Height / 2
        the_Border.RenderTransform = StrCoordinate_xy
    End Sub

    ''' <summary>
    ''' Image of the tile, given in XAML as a pack URI (ImagePath="/FLGL_DBMS2014;component/Images/Menu/SJSH.png").
    ''' </summary>
    Public Property ImagePath As String
        Get
            Return If(the_Image.Source Is Nothing, Nothing, the_Image.Source.ToString)
        End Get
        Set(ByVal value As String)
            ' Both relative and absolute URIs are accepted, and a Nothing value throws from the
            ' Uri constructor.
            the_Image.Source = New System.Windows.Media.Imaging.BitmapImage(New Uri(value, UriKind.RelativeOrAbsolute))
        End Set
    End Property
    ''' <summary>
    ''' Caption of the tile.
    ''' </summary>
    Public Property MenuText As String
        Get
            Return the_name.Text
        End Get
        Set(ByVal value As String)
            ' Neither property is a dependency property, so XAML can set them to literal values
            ' but cannot bind them.
            the_name.Text = value
        End Set
    End Property
End Class
