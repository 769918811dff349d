' A WPF user control that wraps an inner text box (CustomTextBox) and draws its own caret element
' (Caret) on a canvas, placed from the inner box's character rectangles. On Loaded it sizes the
' caret to the width of a "0" glyph, starts a short background wait and moves the inner caret to
' the end of the text. Every selection change repositions the caret, and when the wait ends the
' vertical position is computed once more. Dependency properties hold the text, font, alignment,
' caret and read-only settings, and the inner box's TextChanged is re-raised.
#Region "Imports"

Imports System.ComponentModel
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Media

#End Region

Partial Public Class CustomCaretTextBox
#Region "Variables"

    ''' <summary>
    ''' Serves only as a delay: DoWork sleeps off the UI thread, and RunWorkerCompleted then runs
    ''' back on the UI thread that started it.
    ''' </summary>
    Private WithEvents bw As New System.ComponentModel.BackgroundWorker

#End Region

#Region "Events"

    ''' <summary>
    ''' Raised with the inner text box as sender, not this control.
    ''' </summary>
    Public Event TextChanged(sender As Object, e As TextChangedEventArgs)

#End Region

#Region "Properties"

    ''' <summary>
    ''' None of these registrations has a property-changed callback, so setting a value through
    ''' SetValue or a binding runs no code in this class.
    ''' </summary>
    Public Shared TextProperty As DependencyProperty = DependencyProperty.Register("Text", GetType(String), GetType(CustomCaretTextBox), New UIPropertyMetadata(String.Empty))
    ''' <summary>
    ''' Defaults are taken from Control's own VerticalContentAlignment and FontSize metadata.
    ''' </summary>
    Public Shared TextBox_VerticalContentAlignmentProperty As DependencyProperty = DependencyProperty.Register("TextBox_VerticalContentAlignment", GetType(VerticalAlignment), GetType(CustomCaretTextBox), New UIPropertyMetadata(Control.VerticalContentAlignmentProperty.DefaultMetadata.DefaultValue))
    Public Shared TextBox_FontSizeProperty As DependencyProperty = DependencyProperty.Register("TextBox_FontSize", GetType(Double), GetType(CustomCaretTextBox), New UIPropertyMetadata(Control.FontSizeProperty.DefaultMetadata.DefaultValue))
    Public Shared CaretIndexProperty As DependencyProperty = DependencyProperty.Register("CaretIndex", GetType(Integer), GetType(CustomCaretTextBox), New UIPropertyMetadata(0))
    Public Shared IsReadOnlyProperty As DependencyProperty = DependencyProperty.Register("IsReadOnly", GetType(Boolean), GetType(CustomCaretTextBox), New UIPropertyMetadata(False))
    Public Shared IsReadOnlyCaretVisibleProperty As DependencyProperty = DependencyProperty.Register("IsReadOnlyCaretVisible", GetType(Boolean), GetType(CustomCaretTextBox), New UIPropertyMetadata(False))

    <Category("Common")>
    Public Property Text() As String
        Get
            Return DirectCast(Me.GetValue(TextProperty), String)
        End Get
        Set(value As String)
            Me.SetValue(TextProperty, value)
        End Set
    End Property

    <Category("Common")>
    Public Property TextBox_VerticalContentAlignment() As VerticalAlignment
        Get
            Return DirectCast(Me.GetValue(TextBox_VerticalContentAlignmentProperty), VerticalAlignment)
        End Get
        Set(value As VerticalAlignment)
            Me.SetValue(TextBox_VerticalContentAlignmentProperty, value)
        End Set
    End Property

    <Category("Common")>
    Public Property TextBox_FontSize() As Double
        Get
            Return DirectCast(Me.GetValue(TextBox_FontSizeProperty), Double)
        End Get
        Set(value As Double)
            Me.SetValue(TextBox_FontSizeProperty, value)
        End Set
    End Property

    <Category("Common")>
    Public Property CaretIndex() As Integer
        Get
            Return DirectCast(Me.GetValue(CaretIndexProperty), Integer)
        End Get
        Set(value As Integer)
            ' The getter returns this stored value, not the inner box's live caret index.
            Me.SetValue(CaretIndexProperty, value)
            ' Only the CLR setter reaches the inner box; a binding that sets CaretIndexProperty
            ' directly skips this line.
            Me.CustomTextBox.CaretIndex = value
        End Set
    End Property

    <Category("Common")>
    Public Property IsReadOnly() As Boolean
        Get
            Return DirectCast(Me.GetValue(IsReadOnlyProperty), Boolean)
        End Get
        Set(value As Boolean)
            Me.SetValue(IsReadOnlyProperty, value)
        End Set
    End Property

    <Category("Common")>
    Public Property IsReadOnlyCaretVisible() As Boolean
        Get
            Return DirectCast(Me.GetValue(IsReadOnlyCaretVisibleProperty), Boolean)
        End Get
        Set(value As Boolean)
            Me.SetValue(IsReadOnlyCaretVisibleProperty, value)
        End Set
    End Property

#End Region

#Region "Constructors"

    Public Sub New()
        InitializeComponent()
    End Sub

#End Region

#Region "Methods"

    Private Sub CustomCaretTextBox_Loaded(sender As Object, e As RoutedEventArgs) Handles Me.Loaded
        ' Caret width is the measured width of one "0" at TextBox_FontSize.
        Me.Caret.Width = Me.GetCaretBestWidth()

        Me.bw.RunWorkerAsync()

        ' For the text "hello" this sets index 5, after the last character.
        Me.CustomTextBox.CaretIndex = Me.CustomTextBox.Text.Length
    End Sub

    ''' <summary>
    ''' Clear de TextBox Text value
    ''' </summary>
    Public Sub Clear()
        ' Only the dependency property is cleared; the inner box is not touched here.
        Me.Text = String.Empty
    End Sub

    ''' <summary>
    ''' Set the Custom TextBox to Focus
    ''' </summary>
    Public Sub Focus()
        ' Hides UIElement.Focus, so calls through this type focus the inner box, while calls
        ' through a UIElement reference reach the base method.
        Me.CustomTextBox.Focus()
    End Sub

    ''' <summary>
    ''' Return de best width value for create a new Caret with all correct size values
    ''' </summary>
    Private Function GetCaretBestWidth() As Double
        ' Measures a single "0" with the control's FontFamily name, a flow direction that follows
        ' the current culture, and TextBox_FontSize.
        Dim ftc As FormattedText = New FormattedText("0",
                                                     System.Globalization.CultureInfo.CurrentCulture,
                                                     If(System.Globalization.CultureInfo.CurrentCulture.TextInfo.IsRightToLeft, FlowDirection.RightToLeft, FlowDirection.LeftToRight),
                                                     New Typeface(Me.FontFamily.ToString()),
                                                     Me.TextBox_FontSize,
                                                     New SolidColorBrush(Colors.White))
        Return ftc.Width
    End Function

    ''' <summary>
    ''' Calculates new position for the Caret Control inside the TextBox
    ''' </summary>
    Private Sub MoveCustomCaret()
        ' GetRectFromCharacterIndex gives Rect.Empty, whose coordinates are infinite, before
        ' layout is ready; the checks below skip those axes.
        Dim p As Point = Me.CustomTextBox.GetRectFromCharacterIndex(Me.CustomTextBox.CaretIndex).Location

        ' Left
        If Not Double.IsInfinity(p.X) Then
            Canvas.SetLeft(Me.Caret, p.X)
        End If

        ' Top
        If Not Double.IsInfinity(p.Y) Then
            ' Calc the top
            Dim t As Double = Me.CustomTextBox.FontSize * Me.CustomTextBox.FontFamily.LineSpacing
            ' t is one line height. With FontSize 20, LineSpacing 1.2 and Caret.Height 2, t is 24
            ' and the top is p.Y + 20, near the bottom of the line. This uses the inner box's
            ' FontSize, not TextBox_FontSize.
            Canvas.SetTop(Me.Caret, p.Y + (t - (Me.Caret.Height * 2)))
        End If
    End Sub

    Private Sub CustomTextBox_SelectionChanged(sender As Object, e As RoutedEventArgs) Handles CustomTextBox.SelectionChanged
        MoveCustomCaret()
    End Sub

    ''' <summary>
    ''' Wait to move CustomCaret
    ''' </summary>
    Private Sub bw_DoWork(sender As Object, e As System.ComponentModel.DoWorkEventArgs) Handles bw.DoWork
        ' The sleep runs on a worker thread, so the UI stays responsive for these 100 ms.
        System.Threading.Thread.Sleep(100)
    End Sub

    ''' <summary>
    ''' When the waiting finishes 
    ''' </summary>
    Private Sub bw_RunWorkerCompleted(sender As Object, e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles bw.RunWorkerCompleted
        ' Repeats only the vertical step of MoveCustomCaret after the delay, so a caret that got
        ' no top value during Loaded, because the rectangle was still infinite, is placed once
        ' layout has run. The left position is not changed here.
        Dim p As Point = Me.CustomTextBox.GetRectFromCharacterIndex(Me.CustomTextBox.CaretIndex).Location

        ' Top
        If Not Double.IsInfinity(p.Y) Then
            ' Calc the top
            Dim t As Double = Me.CustomTextBox.FontSize * Me.CustomTextBox.FontFamily.LineSpacing
            Canvas.SetTop(Me.Caret, p.Y + (t - (Me.Caret.Height * 2)))
        End If
    End Sub

    Private Sub CustomTextBox_TextChanged(sender As Object, e As TextChangedEventArgs) Handles CustomTextBox.TextChanged
        ' Forwards every change of the inner box unchanged, including its event args.
        RaiseEvent TextChanged(sender, e)
    End Sub

#End Region

End Class
