' A key-like control that exposes bindable text, corner radius and padding through dependency
' properties and turns mouse input into Pressed, Released and Clicked events. A private flag
' tracks whether a press is in progress, so Pressed fires only once per press. Leaving the control
' while held ends the press with Released alone, while releasing the button over it raises
' Released and then Clicked.
Imports System.Windows
Imports System.Windows.Controls.Primitives

Public Class OSK_Button
    ''' <summary>
    ''' Until Text is set, the key shows "?".
    ''' </summary>
    Public Shared TextProperty As DependencyProperty = DependencyProperty.Register("Text", GetType(String), GetType(OSK_Button), New UIPropertyMetadata("?"))
    Public Shared Corner_RadiusProperty As DependencyProperty = DependencyProperty.Register("Corner_Radius", GetType(CornerRadius), GetType(OSK_Button), New UIPropertyMetadata(New CornerRadius(10)))
    ''' <summary>
    ''' The default padding is 10 left and right and 5 top and bottom.
    ''' </summary>
    Public Shared TextPaddingProperty As DependencyProperty = DependencyProperty.Register("TextPadding", GetType(Thickness), GetType(OSK_Button), New UIPropertyMetadata(New Thickness(10, 5, 10, 5)))

    <System.ComponentModel.Category("Common")>
    Public Property Text As String
        Get
            ' GetValue returns Object, which is converted implicitly to the property's type.
            Return GetValue(TextProperty)
        End Get
        Set(ByVal value As String)
            SetValue(TextProperty, value)
        End Set
    End Property

    <System.ComponentModel.Category("Common")>
    Public Property Corner_Radius As CornerRadius
        Get
            Return GetValue(Corner_RadiusProperty)
        End Get
        Set(ByVal value As CornerRadius)
            SetValue(Corner_RadiusProperty, value)
        End Set
    End Property

    <System.ComponentModel.Category("Common")>
    Public Property TextPadding As Thickness
        Get
            Return GetValue(TextPaddingProperty)
        End Get
        Set(ByVal value As Thickness)
            SetValue(TextPaddingProperty, value)
        End Set
    End Property

    ''' <summary>
    ''' This is true from a MouseDown on this control until MouseUp or MouseLeave ends the press.
    ''' </summary>
    Private IsMouseDown As Boolean = False
    Public Event Pressed(ByVal sender As OSK_Button)
    Public Event Released(ByVal sender As OSK_Button)
    Public Event Clicked(ByVal sender As OSK_Button)

    Private Sub OSK_Button_MouseDown(sender As Object, e As System.Windows.Input.MouseButtonEventArgs) Handles Me.MouseDown
        ' A second MouseDown before the press ends is ignored, so Pressed is not raised twice.
        If Not IsMouseDown Then
            IsMouseDown = True
            RaiseEvent Pressed(Me)
        End If
    End Sub

    Private Sub OSK_Button_MouseLeave(sender As Object, e As System.Windows.Input.MouseEventArgs) Handles Me.MouseLeave
        ' Dragging off the key cancels the press: Released is raised but Clicked is not.
        If IsMouseDown Then
            IsMouseDown = False
            RaiseEvent Released(Me)
        End If
    End Sub

    Private Sub OSK_Button_MouseUp(sender As Object, e As System.Windows.Input.MouseButtonEventArgs) Handles Me.MouseUp
        ' A MouseUp with no press begun on this control, such as one from a press that started
        ' elsewhere, raises nothing.
        If IsMouseDown Then
            IsMouseDown = False
            ' Handlers always see Released before Clicked.
            RaiseEvent Released(Me)
            RaiseEvent Clicked(Me)
        End If
    End Sub
End Class
