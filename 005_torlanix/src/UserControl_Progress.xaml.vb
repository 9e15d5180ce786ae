' Defines a user control whose shared constructor sets the default desired frame rate for all
' animations, and that forces a garbage collection when it is unloaded.
Imports System
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Media.Animation


Partial Public Class UserControl_Progress
    Inherits UserControl

    Shared Sub New()

        ' Shared constructor runs once, before first use of the class; overriding Timeline
        ' metadata changes the default for every animation in the process, not just this control.
        Timeline.DesiredFrameRateProperty.OverrideMetadata(GetType(Timeline), New FrameworkPropertyMetadata() With {.DefaultValue = 520})

    End Sub
    Public Sub New()

        InitializeComponent()
    End Sub

    Private Sub UserControl_Progress_Loaded(sender As Object, e As RoutedEventArgs) Handles MyBase.Loaded


    End Sub

    Private Sub UserControl_Progress_Unloaded(sender As Object, e As RoutedEventArgs) Handles MyBase.Unloaded

        ' Runs a full collection on every unload.
        GC.Collect()

    End Sub


End Class
