' Header bar control that shows a banner string, a logo image and the current time and date, all
' exposed as dependency properties so XAML can set or bind them. A DispatcherTimer runs from
' Loaded to Unloaded and rewrites TimeText and DateText once per second. Both constructors fill
' those two values in at once, so the header is current before the first tick.
Imports System.ComponentModel
Imports System.Windows
Imports System.Windows.Media
Imports System.Windows.Media.Imaging
Imports System.Windows.Threading

Public Class HeaderControl

#Region " Declarations "
    Public Event LogoClicked(timestampticks As Long)
#End Region

#Region "Dependency Properties"
    ''' <summary>
    ''' Registration runs once per type, so these defaults are shared by every instance, and the Now
    ''' values in the TimeText and DateText defaults are captured only at that moment.
    ''' </summary>
    Public Shared BannerTextProperty As DependencyProperty = DependencyProperty.Register("BannerText", GetType(String),
                                                                                            GetType(HeaderControl), New UIPropertyMetadata("SynoRia™"))
    ''' <summary>
    ''' The default BitmapImage is created once at registration and is shared by all instances until
    ''' LogoImage is set.
    ''' </summary>
    Public Shared LogoImageProperty As DependencyProperty = DependencyProperty.Register("LogoImage", GetType(BitmapImage),
                                                                                            GetType(HeaderControl), New UIPropertyMetadata(New BitmapImage(New Uri("pack://application:,,,/MelriVel;component/Images/wfp_logo.png"))))
    Public Shared TimeTextProperty As DependencyProperty = DependencyProperty.Register("TimeText", GetType(String),
                                                                                            GetType(HeaderControl), New UIPropertyMetadata(Now.ToString("h:mm tt")))
    Public Shared DateTextProperty As DependencyProperty = DependencyProperty.Register("DateText", GetType(String),
                                                                                            GetType(HeaderControl), New UIPropertyMetadata(Now.ToString("MMMM d, yyyy")))
    Public Shared Label_ForegroundProperty As DependencyProperty = DependencyProperty.Register("Label_Foreground", GetType(Brush),
                                                                                            GetType(HeaderControl), New UIPropertyMetadata(Brushes.White))

    <Category("Common")>
    Public Property BannerText() As String
        Get
            ' GetValue returns Object, and the value is converted to the property type implicitly,
            ' which relies on Option Strict being off.
            Return GetValue(BannerTextProperty)
        End Get
        Set(ByVal value As String)
            SetValue(BannerTextProperty, value)
        End Set
    End Property
    <Category("Common")>
    Public Property LogoImage() As BitmapImage
        Get
            Return GetValue(LogoImageProperty)
        End Get
        Set(ByVal value As BitmapImage)
            SetValue(LogoImageProperty, value)
        End Set
    End Property
    <Category("Common")>
    Public Property TimeText() As String
        Get
            Return GetValue(TimeTextProperty)
        End Get
        Set(ByVal value As String)
            SetValue(TimeTextProperty, value)
        End Set
    End Property
    <Category("Common")>
    Public Property DateText() As String
        Get
            Return GetValue(DateTextProperty)
        End Get
        Set(ByVal value As String)
            SetValue(DateTextProperty, value)
        End Set
    End Property
    <Category("Brushes")>
    Public Property Label_Foreground() As Brush
        Get
            Return GetValue(Label_ForegroundProperty)
        End Get
        Set(ByVal value As Brush)
            SetValue(Label_ForegroundProperty, value)
        End Set
    End Property

#End Region

#Region " Events "
    ''' <summary>
    ''' A DispatcherTimer raises Tick on the control's dispatcher thread, so the handler can set
    ''' dependency properties directly.
    ''' </summary>
    Private WithEvents timeDateTimer As New DispatcherTimer
#End Region

#Region " Event Handlers and WithEventsEnabled Methods "
    Private Sub timeDateTimer_Tick(sender As Object, e As System.EventArgs) Handles timeDateTimer.Tick
        ' Formats give for example 9:05 PM, and the full month name, day and four-digit year; with
        ' minute precision, a one-second tick keeps the display at most about a second behind.
        TimeText = Now.ToString("h:mm tt")
        DateText = Now.ToString("MMMM d, yyyy")
    End Sub

    Private Sub HeaderControl_Loaded(sender As System.Object, e As System.Windows.RoutedEventArgs) Handles Me.Loaded
        ' Starting here rather than in the constructor limits the timer to the time the control is
        ' in the visual tree.
        timeDateTimer.Interval = System.TimeSpan.FromSeconds(1)
        timeDateTimer.Start()
    End Sub

    Private Sub HeaderControl_Unloaded(sender As System.Object, e As System.Windows.RoutedEventArgs) Handles Me.Unloaded
        ' A running DispatcherTimer stays referenced by the dispatcher, so stopping it here also
        ' keeps the Tick handler from holding this control after removal.
        timeDateTimer.Stop()
    End Sub
#End Region

    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' This overwrites the type-initialization default with the construction time.
        Me.TimeText = Now.ToString("h:mm tt")
        Me.DateText = Now.ToString("MMMM d, yyyy")
        ' Add any initialization after the InitializeComponent() call.

    End Sub

    Public Sub New(Banner As String)

        ' This call is required by the designer.
        InitializeComponent()

        Me.TimeText = Now.ToString("h:mm tt")
        Me.DateText = Now.ToString("MMMM d, yyyy")
        ' This is set after InitializeComponent, so the local value replaces the registered
        ' default.
        Me.BannerText = Banner

        ' Add any initialization after the InitializeComponent() call.
    End Sub


End Class
