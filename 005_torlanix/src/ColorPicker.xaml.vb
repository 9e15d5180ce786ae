Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Media
Imports System.Windows.Media.Animation
Imports System.Windows.Input
Imports System.Windows.Media.Imaging
Imports System.Windows.Shapes

''' <summary>
''' Interaction logic for ColorPicker.xaml
''' </summary>
Partial Public Class ColorPicker
    Inherits System.Windows.Window

    Private Shared _wbPalette As WriteableBitmap
    Private Shared _bytesPerPixel As Integer
    Private Shared _rectPalette As Int32Rect
    Private Shared _stridePalette As Integer
    Private Shared _colorArrayPalette As Byte()

    Private _selectedColor As Color = Colors.Black

    Private Shared _sbCrosshair As Storyboard
    Private Shared _sbSlider As Storyboard
    Private Shared _animCrosshairX, _animCrosshairY As DoubleAnimation
    Private Shared _animSlider As DoubleAnimation
    ''' <summary>
    ''' These drag flags are cleared on button up, or when a move event finds the left button
    ''' already released.
    ''' </summary>
    Private _mousePressedInPalette As Boolean = False
    Private _mousePressedInSlider As Boolean = False
    ''' <summary>
    ''' Lightness in [0, 1], with 1 at the top of the bar.
    ''' </summary>
    Private _sliderPosition As Double = 0
    ''' <summary>
    ''' The hue and saturation under the crosshair at lightness 0.5, which is also the bar's middle
    ''' gradient color.
    ''' </summary>
    Private _lightnessBarColor As Color = Colors.Red

    ''' <summary>
    ''' While True, the TextChanged handlers ignore the box writes made by UpdateTextBoxes. Without
    ''' it, each write would be parsed again and would recompute the color from values that are only
    ''' half updated.
    ''' </summary>
    Private _bUpdatingTextBoxes As Boolean = False


    ''' <summary>
    ''' Constructor
    ''' </summary>
    Public Sub New()
        MyBase.New()
        Me.InitializeComponent()

        ' Set storyboards
        Storyboard.SetTarget(_animCrosshairX, _crosshair)
        Storyboard.SetTarget(_animCrosshairY, _crosshair)
        Storyboard.SetTarget(_animSlider, _lightnessSlider)

        ' Attached properties need the parenthesized form for the storyboard to animate
        ' Canvas.Left and Canvas.Top.
        Storyboard.SetTargetProperty(_animCrosshairX, New PropertyPath("(Canvas.Left)"))
        Storyboard.SetTargetProperty(_animCrosshairY, New PropertyPath("(Canvas.Top)"))
        Storyboard.SetTargetProperty(_animSlider, New PropertyPath("(Canvas.Top)"))

    End Sub

    ''' <summary>
    ''' Selected color property
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property SelectedColor() As Color
        Get
            Return _selectedColor
        End Get
        Set(ByVal value As Color)
            ' This stores the color, moves the crosshair and slider, and rewrites all boxes.
            _selectedColor = value
            SetColorsAndPositions(value)
            Me.UpdateTextBoxes(value, Nothing)
        End Set
    End Property

    ''' <summary>
    ''' Updates positions according to a HSL color.
    ''' </summary>
    ''' <param name="h"></param>
    ''' <param name="s"></param>
    ''' <param name="l"></param>
    ''' <remarks></remarks>
    Private Sub SetColorsAndPositions(ByVal h As Integer, ByVal s As Integer, ByVal l As Integer)

        Me.SetColorsAndPositions(ColorUtils.HSLToRGB(h, s, l))

    End Sub

    ''' <summary>
    ''' Updates position according to a RGB color
    ''' </summary>
    ''' <param name="col"></param>
    ''' <remarks></remarks>
    Private Sub SetColorsAndPositions(ByVal col As Color)

        ' SetSliderPosition also recolors the lightness bar's gradient.
        Me.SetSliderPosition(col)
        Me.SetCrosshairPosition(col)
        Me._colorSample.Fill = New SolidColorBrush(col)

    End Sub

    ''' <summary>
    ''' Updates the crosshair position acoording to a RGB color
    ''' </summary>
    ''' <param name="col"></param>
    ''' <remarks></remarks>
    Private Overloads Sub SetCrosshairPosition(ByVal col As Color)

        ' Source stays Nothing until Window_Loaded assigns the bitmap. A SelectedColor set before
        ' the window loads only skips the crosshair here, and Window_Loaded applies it again.
        If Me._colorPalette.Source Is Nothing Then Exit Sub

        Dim drawCol As System.Drawing.Color = ColorUtils.FromWindowsMediaColor(col)
        ' Hue 0 to 360 runs left to right, and saturation 1 is at the top with 0 at the bottom. On
        ' a 256 by 256 palette, hue 180 with saturation 0.25 lands at (128, 192).
        Me.SetCrosshairPixelPosInPalette(drawCol.GetHue() / 360.0F * Me._colorPalette.Source.Width, (1 - drawCol.GetSaturation()) * Me._colorPalette.Source.Height)

    End Sub

    ''' <summary>
    ''' Updates crosshair position according to coordinates relative to the palette
    ''' </summary>
    ''' <param name="x"></param>
    ''' <param name="y"></param>
    ''' <remarks></remarks>
    Private Overloads Sub SetCrosshairPixelPosInPalette(ByVal x As Double, ByVal y As Double)

        Me.SetCrosshairPixelPosInPalette(CInt(Math.Truncate(x)), CInt(Math.Truncate(y)))

    End Sub

    ''' <summary>
    ''' Updates crosshair position according to coordinates relative to the palette
    ''' </summary>
    ''' <param name="x"></param>
    ''' <param name="y"></param>
    ''' <remarks></remarks>
    Private Overloads Sub SetCrosshairPixelPosInPalette(ByVal x As Integer, ByVal y As Integer)

        Me.SetCrosshairPosition(x + Canvas.GetLeft(Me._colorPalette), y + Canvas.GetTop(Me._colorPalette), True)

    End Sub

    ''' <summary>
    ''' Updates crosshair position according to canvas coordinates
    ''' </summary>
    ''' <param name="x">Canvas coordinate</param>
    ''' <param name="y">Canvas coordinate</param>
    ''' <param name="animated">Whether the movement should be animated</param>
    ''' <remarks></remarks>
    Private Overloads Sub SetCrosshairPosition(ByVal x As Double, ByVal y As Double, ByVal animated As Boolean)

        ' Here, right holds the palette's left edge and left holds its right edge. The Min/Max
        ' pair below still clamps x into the palette's horizontal span.
        Dim right As Double = Canvas.GetLeft(Me._colorPalette)
        Dim left As Double = right + Me._colorPalette.Source.Width
        Dim top As Double = Canvas.GetTop(Me._colorPalette)
        Dim bottom As Double = top + Me._colorPalette.Source.Height

        ' For example, with the palette at 10 and 256 wide, x = 300 clamps to 266 and x = 0 clamps
        ' to 10.
        Dim xFinal As Double = Math.Min(left, Math.Max(right, x))
        Dim yFinal As Double = Math.Min(bottom, Math.Max(top, y))

        ' The non-animated path is used while dragging, so the crosshair follows the pointer. An
        ' active storyboard is stopped first because its animated value would otherwise override
        ' the local Canvas.Left and Canvas.Top values.
        If Not animated Then
            ' Update immediately
            Try
                If Me._sbCrosshair.GetCurrentState() = ClockState.Active Then
                    Me._sbCrosshair.Stop()

                End If

            Catch
            End Try
            ' Subtracting half the crosshair's size centers its ring on the target point.
            Canvas.SetTop(Me._crosshair, yFinal - (Me._crosshair.Height / 2))
            Canvas.SetLeft(Me._crosshair, xFinal - (Me._crosshair.Width / 2))
            Exit Sub

        End If

        Me._animCrosshairX.From = Canvas.GetLeft(Me._crosshair)
        Me._animCrosshairY.From = Canvas.GetTop(Me._crosshair)
        Me._animCrosshairX.[To] = xFinal - (Me._crosshair.Width / 2)
        Me._animCrosshairY.[To] = yFinal - (Me._crosshair.Height / 2)
        Me._sbCrosshair.Begin()

    End Sub

    ''' <summary>
    ''' Updates the lightness bar color
    ''' </summary>
    ''' <param name="col"></param>
    ''' <remarks></remarks>
    Private Sub SetLightnessBarColor(ByVal col As Color)

        ' Update color
        Dim drawCol As System.Drawing.Color = ColorUtils.FromWindowsMediaColor(col)
        ' The middle gradient stop gets the picked hue and saturation at lightness 0.5, so the bar
        ' shades white, then the pure color, then black. GradientStops(1) depends on the stop
        ' order declared in the XAML.
        Me._lightnessBarColor = ColorUtils.HSLToRGB(drawCol.GetHue(), drawCol.GetSaturation(), 0.5)

        ' Update gradient
        DirectCast(Me._lightnessBar.Fill, LinearGradientBrush).GradientStops(1).Color = Me._lightnessBarColor

    End Sub

    ''' <summary>
    ''' Updates the lightness position for a color
    ''' </summary>
    ''' <param name="col"></param>
    ''' <remarks></remarks>
    Private Overloads Sub SetSliderPosition(ByVal col As Color)

        ' Update color and gradient
        Me.SetLightnessBarColor(col)

        ' Update lightness slider position
        Me.SetSliderPosition(ColorUtils.FromWindowsMediaColor(col).GetBrightness())

    End Sub

    ''' <summary>
    ''' Updates the slider position using a [0, 1] value
    ''' </summary>
    ''' <param name="y"></param>
    ''' <remarks></remarks>
    Private Overloads Sub SetSliderPosition(ByVal y As Double)

        y = Math.Max(0, Math.Min(1, y))

        ' Get the position of the slider relative to the lightness bar and convert
        Dim sliderRelY As Double = y * Me._lightnessBar.Height

        ' A value of 1 maps to the top of the bar. With the bar at top 10 and height 256, y = 0.75
        ' gives 256 - 192 + 10 = 74.
        SetSliderMainCanvasPosition(Me._lightnessBar.Height - sliderRelY + Canvas.GetTop(Me._lightnessBar), True)

    End Sub

    ''' <summary>
    ''' Update the slider position using same system as the rectangle's canvas
    ''' </summary>
    ''' <param name="y">Canvas Y coordinate</param>
    ''' <param name="animated">Indicates whether a transition should be animated</param>
    ''' <remarks></remarks>
    Private Sub SetSliderMainCanvasPosition(ByVal y As Double, ByVal animated As Boolean)

        ' This is the inverse of SetSliderPosition: the top of the bar gives 1 and the bottom
        ' gives 0. With the bar at 10 and 256 high, y = 74 gives 1 - 64/256 = 0.75. The clamp
        ' keeps clicks on the wider clickable area (5 to 271) inside [0, 1].
        Me._sliderPosition = Math.Max(0, Math.Min(1, 1.0 - ((y - Canvas.GetTop(Me._lightnessBar)) / Me._lightnessBar.Height)))

        If animated Then
            Me._animSlider.From = Canvas.GetTop(Me._lightnessSlider)
            ' The slider's tip is at its local y = 10, so subtracting 10 puts the tip on y. The
            ' bounds keep the tip between the bar's top and bottom edges.
            Me._animSlider.[To] = Math.Min(Canvas.GetTop(Me._lightnessBar) + Me._lightnessBar.Height - 10, Math.Max(Canvas.GetTop(Me._lightnessBar) - 10, y - 10))
            Me._sbSlider.Begin()
        Else
            Try
                If Me._sbSlider.GetCurrentState() = ClockState.Active Then
                    Me._sbSlider.Stop()

                End If

            Catch
            End Try
            Canvas.SetTop(Me._lightnessSlider, Math.Min(Canvas.GetTop(Me._lightnessBar) + Me._lightnessBar.Height - 10, Math.Max(Canvas.GetTop(Me._lightnessBar) - 10, y - 10))) ' Hardcoded 10 there because lightnessSlider.Height doesn't work to find the slider's center...)
        End If

    End Sub

    ''' <summary>
    ''' Gets the crosshair position relative to the color palette image
    ''' </summary>
    ''' <param name="x"></param>
    ''' <param name="y"></param>
    ''' <remarks></remarks>
    Private Sub GetCrosshairPixelPosInPalette(ByRef x As Integer, ByRef y As Integer)

        ' This is the inverse of the placement below: the crosshair's center minus the palette
        ' origin. The result is capped at Width - 1 so it names a real pixel.
        x = Math.Min(CInt(Math.Round(Me._colorPalette.Source.Width)) - 1, CInt(Math.Round(Canvas.GetLeft(Me._crosshair) + (Me._crosshair.Width / 2) - Canvas.GetLeft(Me._colorPalette))))
        y = Math.Min(CInt(Math.Round(Me._colorPalette.Source.Height)) - 1, CInt(Math.Round(Canvas.GetTop(Me._crosshair) + (Me._crosshair.Height / 2) - Canvas.GetTop(Me._colorPalette))))

    End Sub

    ''' <summary>
    ''' Gets the color of the palette at specific coordinates
    ''' </summary>
    ''' <param name="x"></param>
    ''' <param name="y"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Overloads Function GetPaletteColor(ByVal x As Integer, ByVal y As Integer) As Color

        ' Starting from Colors.Black keeps alpha at 255, so the returned color is always opaque
        ' whatever alpha the palette holds.
        Dim col As Color = Colors.Black

        ' Limit coordinates to palette's image size
        x = Math.Max(0, Math.Min(CInt(Math.Round(Me._colorPalette.Source.Width)) - 1, x))
        y = Math.Max(0, Math.Min(CInt(Math.Round(Me._colorPalette.Source.Height)) - 1, y))

        ' Find offset and get color
        Dim offset As Integer = y * Me._stridePalette + (x * Me._bytesPerPixel)
        col.R = Me._colorArrayPalette(offset + 2)
        col.G = Me._colorArrayPalette(offset + 1)
        col.B = Me._colorArrayPalette(offset)

        Return col

    End Function

    ''' <summary>
    ''' Gets the color of the palette at specific coordinates
    ''' </summary>
    ''' <param name="x">Coordinat relative to the canvas</param>
    ''' <param name="y">Coordinat relative to the canvas</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Overloads Function GetPaletteColor(ByVal x As Double, ByVal y As Double) As Color

        Return Me.GetPaletteColor(CInt(Math.Truncate(Math.Round(x))), CInt(Math.Truncate(Math.Round(y))))

    End Function

    ''' <summary>
    ''' Gets the color of the slider depending on the slider's position
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function GetSelectedLightnessBarColor() As Color

        Dim drawCol As System.Drawing.Color = ColorUtils.FromWindowsMediaColor(Me._lightnessBarColor)
        ' The result combines the hue and saturation under the crosshair with the slider's
        ' lightness. OK returns this color, not the values in the text boxes.
        Return ColorUtils.HSLToRGB(drawCol.GetHue(), drawCol.GetSaturation(), Me._sliderPosition)

    End Function

    ''' <summary>
    ''' Updates text box content for a color
    ''' </summary>
    ''' <param name="col"></param>
    ''' <remarks></remarks>
    Private Sub UpdateTextBoxes(ByVal col As Color, ByVal tbCur As TextBox)

        ' tbCur is skipped in each assignment so the box the user is typing in keeps its text.
        ' Passing Nothing rewrites every box.
        Me._bUpdatingTextBoxes = True

        If tbCur IsNot Me._txtRed Then Me._txtRed.Text = col.R.ToString()
        If tbCur IsNot Me._txtGreen Then Me._txtGreen.Text = col.G.ToString()
        If tbCur IsNot Me._txtBlue Then Me._txtBlue.Text = col.B.ToString()

        Dim drawCol As System.Drawing.Color = ColorUtils.FromWindowsMediaColor(col)
        If tbCur IsNot Me._txtHue Then Me._txtHue.Text = CInt(Math.Truncate(drawCol.GetHue())).ToString()
        ' Saturation and lightness are shown on a 0 to 255 scale and truncated, so 0.5 shows as
        ' 127.
        If tbCur IsNot Me._txtSat Then Me._txtSat.Text = CInt(Math.Truncate(drawCol.GetSaturation() * 255)).ToString()
        If tbCur IsNot Me._txtLum Then Me._txtLum.Text = CInt(Math.Truncate(drawCol.GetBrightness() * 255)).ToString()

        ' Six hex digits with no alpha, for example 255, 128, 0 gives FF8000.
        Me._txtHex.Text = col.R.ToString("X2") & col.G.ToString("X2") & col.B.ToString("X2")

        Me._bUpdatingTextBoxes = False

    End Sub

    ''' <summary>
    ''' Updates colors and positions depending on HSL color text boxes' values
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub UpdateColorsAndPositionsFromHSL(ByVal tbCur As TextBox)

        If Not Me.IsInitialized Then
            Exit Sub
        End If

        ' An empty box counts as 0. Any other text has passed the digit filter and the cap in
        ' CheckColorValue.
        Dim h As Integer = If(Me._txtHue.Text = "", 0, Convert.ToInt32(Me._txtHue.Text))
        Dim s As Integer = If(Me._txtSat.Text = "", 0, Convert.ToInt32(Me._txtSat.Text))
        Dim l As Integer = If(Me._txtLum.Text = "", 0, Convert.ToInt32(Me._txtLum.Text))

        Me.SetColorsAndPositions(h, s, l)
        Me.UpdateTextBoxes(ColorUtils.HSLToRGB(h, s, l), tbCur)

    End Sub

    ''' <summary>
    ''' Updates colors and positions depending on RGB color text boxes' values
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub UpdateColorsAndPositionsFromRGB(ByVal tbCur As TextBox)

        If Not Me.IsInitialized Then
            Exit Sub
        End If

        Dim col As Color = Colors.Black
        ' The edited box was capped at 255 by CheckColorValue and the other boxes were written
        ' from byte values, so each value fits in a Byte.
        col.R = If(Me._txtRed.Text = "", 0, CType(Convert.ToInt32(Me._txtRed.Text), Byte))
        col.G = If(Me._txtGreen.Text = "", 0, CType(Convert.ToInt32(Me._txtGreen.Text), Byte))
        col.B = If(Me._txtBlue.Text = "", 0, CType(Convert.ToInt32(Me._txtBlue.Text), Byte))

        Me.SetColorsAndPositions(col)
        Me.UpdateTextBoxes(col, tbCur)

    End Sub

    ''' <summary>
    ''' Draws the palette
    ''' </summary>
    ''' <remarks></remarks>
    Private Shared Sub DrawPalette()

        Dim col As Color
        Dim top As Integer = 0

        For py As Integer = 0 To _wbPalette.PixelHeight - 1
            Dim left As Integer = top
            For px As Integer = 0 To _wbPalette.PixelWidth - 1

                ' Hue spans 0 to just under 360 across the width. Saturation goes from 1 on the
                ' first row to 0 on the last, and lightness is fixed at 0.5. On a 256-pixel-wide
                ' palette, px = 128 gives hue 180.
                col = ColorUtils.HSLToRGB((CDbl(px) / _wbPalette.PixelWidth) * 360, 1 - (CDbl(py) / (_wbPalette.PixelHeight - 1)), 0.5)

                _colorArrayPalette(left) = col.B          ' Blue
                _colorArrayPalette(left + 1) = col.G      ' Green
                _colorArrayPalette(left + 2) = col.R      ' Red
                _colorArrayPalette(left + 3) = col.A      ' Alpha

                left += _bytesPerPixel
            Next

            ' top is the byte offset where the row starts, and left advances one pixel at a time
            ' within the row.
            top += _stridePalette
        Next

        ' The whole buffer is copied to the bitmap in one call, with offset 0 and the same stride
        ' used to fill it.
        _wbPalette.WritePixels(_rectPalette, _colorArrayPalette, _stridePalette, 0)

    End Sub

    ''' <summary>
    ''' Window's loaded event - Shows the palette and the selected color
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub Window_Loaded(ByVal sender As Object, ByVal e As RoutedEventArgs)
        ' Once Source is set, SetCrosshairPosition stops bailing out. That is why the selected
        ' color is applied again here.
        Me._colorPalette.Source = Me._wbPalette
        Me.SetColorsAndPositions(Me.SelectedColor)
        Me.UpdateTextBoxes(Me.SelectedColor, Nothing)
    End Sub

    ''' <summary>
    ''' Color palette mouse move event
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub colorPalette_MouseMove(ByVal sender As Object, ByVal e As MouseEventArgs)
        If Not Me._mousePressedInPalette Then Exit Sub

        Me.PaletteMouseMovementHandler(e)

    End Sub

    ''' <summary>
    ''' Color palette mouse up event - Release palette supervision
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub colorPalette_MouseLeftButtonUp(ByVal sender As Object, ByVal e As MouseButtonEventArgs)
        Me._mousePressedInPalette = False
    End Sub

    ''' <summary>
    ''' Color palette's mouse down event
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub colorPalette_MouseLeftButtonDown(ByVal sender As Object, ByVal e As MouseButtonEventArgs)

        Me._mousePressedInPalette = True
        ' The crosshair animates toward the click, and the color is sampled at once from the
        ' pointer position.
        Me.SetCrosshairPosition(e.GetPosition(Me._canvasMain).X, e.GetPosition(Me._canvasMain).Y, True)
        Me.PaletteMouseLeftButtonDownEventHandler(e)

    End Sub

    ''' <summary>
    ''' Crosshair (palette) mouse down event
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub crosshair_MouseLeftButtonDown(ByVal sender As Object, ByVal e As MouseButtonEventArgs)

        ' The crosshair is drawn above the palette and receives clicks there, so it forwards them
        ' to the palette handlers.
        Me.colorPalette_MouseLeftButtonDown(sender, e)

    End Sub

    ''' <summary>
    ''' Crosshair (palette) mouse up event
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub crosshair_MouseLeftButtonUp(ByVal sender As Object, ByVal e As MouseButtonEventArgs)

        Me.colorPalette_MouseLeftButtonUp(sender, e)

    End Sub

    ''' <summary>
    ''' Crosshair (palette) mouse move event
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub crosshair_MouseMove(ByVal sender As Object, ByVal e As MouseEventArgs)

        ' Forwarding keeps a drag going while the pointer is over the crosshair.
        Me.Window_MouseMove(sender, e)

    End Sub

    ''' <summary>
    ''' Lightness slider mouse down event
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub lightnessSlider_MouseLeftButtonDown(ByVal sender As Object, ByVal e As MouseButtonEventArgs)

        Me._mousePressedInSlider = True
        Me.SetSliderMainCanvasPosition(e.GetPosition(Me._canvasMain).Y, True)
        Me.SliderMouseLeftButtonDownEventHandler()

    End Sub

    ''' <summary>
    ''' Lightness slider mouse up event
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub lightnessSlider_MouseLeftButtonUp(ByVal sender As Object, ByVal e As MouseButtonEventArgs)
        Me._mousePressedInSlider = False
    End Sub

    ''' <summary>
    ''' Lightness slider mouse move event
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub lightnessSlider_MouseMove(ByVal sender As Object, ByVal e As MouseEventArgs)

        If Not Me._mousePressedInSlider Then Exit Sub
        Me.SliderMouseMovementHandler(e)

    End Sub

    ''' <summary>
    ''' Lightness bar mouse down event
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub lightnessBarClickableArea_MouseLeftButtonDown(ByVal sender As Object, ByVal e As MouseButtonEventArgs)

        ' This reuses the slider press to jump to the clicked point, then clears the flag. A click
        ' on the bar therefore does not start a drag; only a press on the slider polygon does.
        Me.lightnessSlider_MouseLeftButtonDown(sender, e)
        Me._mousePressedInSlider = False

    End Sub

    ''' <summary>
    ''' Lightness bar mouse up event
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub lightnessBarClickableArea_MouseLeftButtonUp(ByVal sender As Object, ByVal e As MouseButtonEventArgs)

        Me.lightnessSlider_MouseLeftButtonUp(sender, e)

    End Sub

    ''' <summary>
    ''' Event window's mouse move event
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub Window_MouseMove(ByVal sender As Object, ByVal e As MouseEventArgs)

        ' The window-level handler keeps a drag alive after the pointer leaves the palette or bar.
        ' The slider is checked first.
        If Me._mousePressedInSlider Then
            Me.SliderMouseMovementHandler(e)
        ElseIf Me._mousePressedInPalette Then
            Me.PaletteMouseMovementHandler(e)
        End If

    End Sub

    ''' <summary>
    ''' Color value text box text preview - Allows only numeric input
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub ColorValueTextBox_PreviewTextInput(ByVal sender As Object, ByVal e As TextCompositionEventArgs)
        ' Any composition containing a character that is not a number is rejected, so only typed
        ' digits reach the boxes.
        e.Handled = Not Me.OnlyNumericChars(e.Text)
        MyBase.OnPreviewTextInput(e)
    End Sub

    ''' <summary>
    ''' Disable paste command
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub ColorValueTextBoxApplicationCommand_CanExecute(ByVal sender As Object, ByVal e As CanExecuteRoutedEventArgs)
        ' This disables paste in the value boxes, and cut in the hex box, so text can only arrive
        ' through the filtered typing path.
        e.CanExecute = False
    End Sub

    ''' <summary>
    ''' Red text box text changed event - Ensures max of 255 and updates positions
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub txtRed_TextChanged(ByVal sender As Object, ByVal e As TextChangedEventArgs)
        Me.ColorTextBoxTextChangedHandler(Me._txtRed, 255, AddressOf Me.txtRed_TextChanged, False)
    End Sub

    ''' <summary>
    ''' Green text box text changed event - Ensures max of 255 and updates positions
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub txtGreen_TextChanged(ByVal sender As Object, ByVal e As TextChangedEventArgs)
        Me.ColorTextBoxTextChangedHandler(Me._txtGreen, 255, AddressOf Me.txtGreen_TextChanged, False)
    End Sub

    ''' <summary>
    ''' Blue text box text changed event - Ensures max of 255 and updates positions
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub txtBlue_TextChanged(ByVal sender As Object, ByVal e As TextChangedEventArgs)
        Me.ColorTextBoxTextChangedHandler(Me._txtBlue, 255, AddressOf Me.txtBlue_TextChanged, False)
    End Sub

    ''' <summary>
    ''' Hue text box text changed event - Ensures max of 360 and updates positions
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub txtHue_TextChanged(ByVal sender As Object, ByVal e As TextChangedEventArgs)
        ' Hue is capped at 360. The saturation and lightness boxes use 255.
        Me.ColorTextBoxTextChangedHandler(Me._txtHue, 360, AddressOf Me.txtHue_TextChanged, True)
    End Sub

    ''' <summary>
    ''' Saturation text box text changed event - Ensures max of 255 and updates positions
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub txtSat_TextChanged(ByVal sender As Object, ByVal e As TextChangedEventArgs)
        Me.ColorTextBoxTextChangedHandler(Me._txtSat, 255, AddressOf Me.txtSat_TextChanged, True)
    End Sub

    ''' <summary>
    ''' Luminance text box text changed event - Ensures max of 255 and updates positions
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub txtLum_TextChanged(ByVal sender As Object, ByVal e As TextChangedEventArgs)
        Me.ColorTextBoxTextChangedHandler(Me._txtLum, 255, AddressOf Me.txtLum_TextChanged, True)
    End Sub

    ''' <summary>
    ''' Hue text box text lostfocus event - Sets 0 if there's no value
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub txtHue_LostFocus(ByVal sender As Object, ByVal e As RoutedEventArgs)
        Me.ColorTextBoxLostFocusHandler(Me._txtHue, AddressOf Me.txtHue_TextChanged)
    End Sub

    ''' <summary>
    ''' Saturation text box text lostfocus event - Sets 0 if there's no value
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub txtSat_LostFocus(ByVal sender As Object, ByVal e As RoutedEventArgs)
        Me.ColorTextBoxLostFocusHandler(Me._txtSat, AddressOf Me.txtSat_TextChanged)
    End Sub

    ''' <summary>
    ''' Luminance text box text lostfocus event - Sets 0 if there's no value
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub txtLum_LostFocus(ByVal sender As Object, ByVal e As RoutedEventArgs)
        Me.ColorTextBoxLostFocusHandler(Me._txtLum, AddressOf Me.txtLum_TextChanged)
    End Sub

    ''' <summary>
    ''' Red text box text lostfocus event - Sets 0 if there's no value
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub txtRed_LostFocus(ByVal sender As Object, ByVal e As RoutedEventArgs)
        Me.ColorTextBoxLostFocusHandler(Me._txtRed, AddressOf Me.txtRed_TextChanged)
    End Sub

    ''' <summary>
    ''' Green text box text lostfocus event - Sets 0 if there's no value
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub txtGreen_LostFocus(ByVal sender As Object, ByVal e As RoutedEventArgs)
        Me.ColorTextBoxLostFocusHandler(Me._txtGreen, AddressOf Me.txtGreen_TextChanged)
    End Sub

    ''' <summary>
    ''' Blue text box text lostfocus event - Sets 0 if there's no value
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub txtBlue_LostFocus(ByVal sender As Object, ByVal e As RoutedEventArgs)
        Me.ColorTextBoxLostFocusHandler(Me._txtBlue, AddressOf Me.txtBlue_TextChanged)
    End Sub

    ''' <summary>
    ''' Enter method on the OK Button - Updates the current color and closes the form
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub buttonOK_Click(ByVal sender As Object, ByVal e As RoutedEventArgs)

        ' The color is taken from the palette and slider state. Assigning it through the property
        ' also moves the markers and rewrites the boxes before the dialog closes.
        Me.SelectedColor = Me.GetSelectedLightnessBarColor()
        Me.DialogResult = True
        Me.Close()

    End Sub

    ''' <summary>
    ''' Color Value Text Box Text Changed Handler - Ensures max of given value, sets colors and positions and updates all text boxes
    ''' </summary>
    ''' <param name="tb"></param>
    ''' <param name="maxVal">The maximum value for the text box</param>
    ''' <param name="handler">The text changed handler to temporarily remove and reattach</param>
    ''' <param name="isHSL">Whether it's updating from HSL values</param>
    ''' <remarks></remarks>
    Private Sub ColorTextBoxTextChangedHandler(ByVal tb As TextBox, ByVal maxVal As Integer, ByVal handler As TextChangedEventHandler, ByVal isHSL As Boolean)

        If Me._bUpdatingTextBoxes Then Exit Sub

        ' The box's own handler is detached while the capped text is written back, so the
        ' assignment does not re-enter this method. The caret is saved first because setting Text
        ' moves it.
        RemoveHandler tb.TextChanged, handler
        Dim selectionStart As Integer = tb.SelectionStart()

        tb.Text = Me.CheckColorValue(maxVal, tb.Text)
        tb.SelectionStart = selectionStart

        ' The box being edited is passed as tbCur, so UpdateTextBoxes leaves its text and caret
        ' alone. For example, typing "300" into R leaves "255" there and refreshes the other
        ' boxes.
        If isHSL Then Me.UpdateColorsAndPositionsFromHSL(tb) Else Me.UpdateColorsAndPositionsFromRGB(tb)
        AddHandler tb.TextChanged, handler

    End Sub

    ''' <summary>
    ''' Color Value Text Box Lost Focus Handler - Sets 0 if there's no value
    ''' </summary>
    ''' <param name="tb"></param>
    ''' <param name="handler">The text changed handler to temporarily remove and reattach</param>
    ''' <remarks></remarks>
    Private Sub ColorTextBoxLostFocusHandler(ByVal tb As TextBox, ByVal handler As TextChangedEventHandler)
        ' Empty text is replaced with "0" without running the change handler. The color was
        ' already computed with this box read as 0.
        If tb.Text = "" Then
            RemoveHandler tb.TextChanged, handler
            tb.Text = "0"
            AddHandler tb.TextChanged, handler
        End If
    End Sub

    ''' <summary>
    ''' Palette Mouse Movement Handler
    ''' </summary>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub PaletteMouseMovementHandler(ByVal e As MouseEventArgs)

        ' If the button was released where no button-up event reached these elements, the drag
        ' ends here.
        If e.LeftButton = MouseButtonState.Released Then
            Me._mousePressedInPalette = False
        Else
            Me.SetCrosshairPosition(e.GetPosition(Me._canvasMain).X, e.GetPosition(Me._canvasMain).Y, False)
            Me.PaletteMouseLeftButtonDownEventHandler(e)
        End If

    End Sub

    ''' <summary>
    ''' Palette Mouse Left Button Down Event Handler
    ''' </summary>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub PaletteMouseLeftButtonDownEventHandler(ByVal e As MouseEventArgs)

        ' The color is sampled at the pointer position relative to the palette image.
        ' GetPaletteColor clamps it to the image bounds.
        Me.SetLightnessBarColor(Me.GetPaletteColor(e.GetPosition(Me._colorPalette).X, e.GetPosition(Me._colorPalette).Y))
        Dim drawCol As Color = Me.GetSelectedLightnessBarColor()

        Me._colorSample.Fill = New SolidColorBrush(drawCol)
        Me.UpdateTextBoxes(drawCol, Nothing)

    End Sub

    ''' <summary>
    ''' Slider Mouse Movement Handler
    ''' </summary>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub SliderMouseMovementHandler(ByVal e As MouseEventArgs)

        If e.LeftButton = MouseButtonState.Released Then
            Me._mousePressedInSlider = False
        Else
            Me.SetSliderMainCanvasPosition(e.GetPosition(Me._canvasMain).Y, False)
            Me.SliderMouseLeftButtonDownEventHandler()
        End If

    End Sub

    ''' <summary>
    ''' Slider Mouse Left Button Down Event Handler
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub SliderMouseLeftButtonDownEventHandler()

        Dim drawCol As Color = Me.GetSelectedLightnessBarColor()
        Me._colorSample.Fill = New SolidColorBrush(drawCol)
        Me.UpdateTextBoxes(drawCol, Nothing)

    End Sub

    ''' <summary>
    ''' Checks if a text is composed of only numeric characters
    ''' </summary>
    ''' <param name="str"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function OnlyNumericChars(ByVal str As String) As Boolean

        ' An empty string counts as numeric.
        For Each c As Char In str
            If Not Char.IsNumber(c) Then Return False
        Next

        Return True
    End Function

    ''' <summary>
    ''' Checks a color's text and returns a correct value
    ''' </summary>
    ''' <param name="max"></param>
    ''' <param name="text"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function CheckColorValue(ByVal max As Integer, ByVal text As String) As String

        ' An empty box stays empty, so the user can clear it while typing. LostFocus later writes
        ' 0.
        If text Is Nothing OrElse text = "" Then Return ""

        Dim num As Integer = 0
        Try
            ' Parsing also drops leading zeros, and a value above max is cut to max: "007" becomes
            ' "7" and a hue of "400" becomes "360". If parsing fails the result is "0".
            num = Math.Min(max, Convert.ToInt32(text))
        Catch
        End Try

        Return num.ToString()

    End Function

End Class
