Imports System.Windows.Controls
Imports System.Windows.Input
Imports System.Windows
Imports System.Windows.Media.Animation
Imports System.Windows.Threading

Partial Public Class ZoomButtonsControl

#Region "Events"
    Public Event ZoomIn()
    Public Event ZoomOut()
    Public Event ResetZoom()
#End Region

#Region "Local Variables"
    ''' <summary>
    ''' DispatcherTimer ticks on the UI thread, so the tick handler can start storyboards
    ''' directly.
    ''' </summary>
    Public WithEvents autoHideTimer As New DispatcherTimer()
#End Region

#Region "Constructor"

    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        Me.ZoomButtons.Opacity = 0
        ' The storyboards find their targets by these names, so the strings passed to
        ' SetTargetName must match them.
        Me.RegisterName("ZoomButtons", Me.ZoomButtons)
        Me.RegisterName("btnShowZoomBtns", Me.btnShowZoomBtns)

    End Sub
#End Region

#Region "Private Methods"
    Private Sub StartTimer()

        ' Five seconds without a zoom action hides the group again; calling this again
        ' restarts the full countdown.
        autoHideTimer.Interval = TimeSpan.FromSeconds(5)
        autoHideTimer.Start()

    End Sub
#End Region

#Region "Event Handlers"
    ''' <summary>
    ''' Taps are ignored until the blue button is fully opaque, so a press during its fade-in
    ''' does nothing.
    ''' </summary>
    Private Sub btnShowZoomBtns_MouseDown(sender As System.Object, e As System.Windows.Input.MouseButtonEventArgs) Handles btnShowZoomBtns.MouseDown
        ' If control is not fully shown, exit method.
        If sender.Opacity < 1 Then Exit Sub

        Dim animationA As New Storyboard
        Dim animationB As New Storyboard

        ' Fade out single blue button.
        Dim blueButtonFadeOut As New DoubleAnimation With {.From = 1, .To = 0, .Duration = TimeSpan.FromSeconds(0.5)}
        Storyboard.SetTargetName(blueButtonFadeOut, "btnShowZoomBtns")
        Storyboard.SetTargetProperty(blueButtonFadeOut, New PropertyPath(UIElement.OpacityProperty))
        animationA.Children.Add(blueButtonFadeOut)

        ' Fade in zoom button group.
        Dim zoomButtonGroupFadeIn As New DoubleAnimation With {.From = 0, .To = 1, .Duration = TimeSpan.FromSeconds(1)}
        ' Hit testing moves to the group only when its 1 s fade-in ends, after the blue
        ' button's 0.5 s fade-out has finished.
        AddHandler zoomButtonGroupFadeIn.Completed, AddressOf ShowBtnGroup_Completed
        Storyboard.SetTargetName(zoomButtonGroupFadeIn, "ZoomButtons")
        Storyboard.SetTargetProperty(zoomButtonGroupFadeIn, New PropertyPath(UIElement.OpacityProperty))
        animationB.Children.Add(zoomButtonGroupFadeIn)

        animationA.Begin(Me.btnShowZoomBtns)
        animationB.Begin(Me.ZoomButtons)

        ' The countdown starts at the tap, so the group is fully shown for about 4 of the 5
        ' seconds.
        StartTimer()

    End Sub
    Private Sub autoHideTimer_Tick(sender As Object, e As EventArgs) Handles autoHideTimer.Tick

        ' Stopped so the hide runs once per show; the next tap or zoom action starts it again.
        autoHideTimer.Stop()
        ' The fading group takes no more taps.
        Me.ZoomButtons.IsHitTestVisible = False

        Dim animationA As New Storyboard
        Dim animationB As New Storyboard

        ' Fade out zoom button group.
        Dim zoomButtonGroupFadeOut As New DoubleAnimation With {.From = 1, .To = 0, .Duration = TimeSpan.FromSeconds(0.5)}
        Storyboard.SetTargetName(zoomButtonGroupFadeOut, "ZoomButtons")
        Storyboard.SetTargetProperty(zoomButtonGroupFadeOut, New PropertyPath(UIElement.OpacityProperty))
        animationA.Children.Add(zoomButtonGroupFadeOut)

        ' Fade in single blue button.
        Dim blueButtonFadeIn As New DoubleAnimation With {.From = 0, .To = 1, .Duration = TimeSpan.FromSeconds(1)}
        ' The blue button takes taps again once its 1 s fade-in ends.
        AddHandler blueButtonFadeIn.Completed, AddressOf ShowSingleBtn_Completed
        Storyboard.SetTargetName(blueButtonFadeIn, "btnShowZoomBtns")
        Storyboard.SetTargetProperty(blueButtonFadeIn, New PropertyPath(UIElement.OpacityProperty))
        animationB.Children.Add(blueButtonFadeIn)

        animationA.Begin(Me.ZoomButtons)
        animationB.Begin(Me.btnShowZoomBtns)

    End Sub
    ''' <summary>
    ''' Reset fires on MouseUp, while zoom in and out fire on MouseDown.
    ''' </summary>
    Private Sub btnResetZoom_MouseUp(sender As System.Object, e As System.Windows.Input.MouseButtonEventArgs) Handles btnResetZoom.MouseUp
        ' If sender is disabled, exit method.
        If sender.Opacity < 1 Then Exit Sub

        ' Each action restarts the 5-second countdown, so the group stays up while the user
        ' keeps zooming.
        autoHideTimer.Stop()
        RaiseEvent ResetZoom()
        StartTimer()
    End Sub
    Private Sub btnZoomIn_MouseDown(sender As Object, e As System.Windows.Input.MouseButtonEventArgs) Handles btnZoomIn.MouseDown
        autoHideTimer.Stop()
        RaiseEvent ZoomIn()
        StartTimer()
    End Sub
    Private Sub btnZoomOut_MouseDown(sender As System.Object, e As System.Windows.Input.MouseButtonEventArgs) Handles btnZoomOut.MouseDown
        autoHideTimer.Stop()
        RaiseEvent ZoomOut()
        StartTimer()
    End Sub
    Private Sub ShowBtnGroup_Completed(sender As Object, e As System.EventArgs)
        ' ZoomButtons should be disabled when hidden, and enabled when shown. btnShowZoomBtns is opposite of ZoomButtons.
        Me.ZoomButtons.IsHitTestVisible = True
        Me.btnShowZoomBtns.IsHitTestVisible = False
    End Sub
    Private Sub ShowSingleBtn_Completed(sender As Object, e As System.EventArgs)
        ' ZoomButtons should be disabled when hidden, and enabled when shown. btnShowZoomBtns is opposite of ZoomButtons.
        Me.ZoomButtons.IsHitTestVisible = False
        Me.btnShowZoomBtns.IsHitTestVisible = True
    End Sub
    Private Sub ZoomButtons_IsVisibleChanged(sender As Object, e As System.Windows.DependencyPropertyChangedEventArgs) Handles ZoomButtons.IsVisibleChanged
    End Sub
    Private Sub DoubleAnimation_Completed(sender As Object, e As System.EventArgs)
    End Sub
#End Region

End Class
