' Shows a looping twelve-frame animation with an optional caption and a background colour backed
' by a resource. A System.Timers timer elapses every 66 ms off the UI thread. Each tick stops the
' timer, advances the frame index and hands off to the UI thread through the Dispatcher, where the
' frame is shown and the timer restarts only while spinning. The frames load once, on Loaded or
' when spinning starts, whichever comes first.
Imports System.Timers
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Media
Imports System.Windows.Media.Imaging
Imports System.Windows.Threading

Public Class ProcessingControl
    ''' <summary>
    ''' WithEvents lets the Handles clause below attach to Elapsed.
    ''' </summary>
    WithEvents timer1 As Timer
    Dim imgList As New List(Of BitmapImage)
    Dim imgNum As Integer = 0

    Private Sub ProcessingControl_Loaded(sender As Object, e As RoutedEventArgs) Handles Me.Loaded
        LoadImages()
    End Sub

    Private _Spinning As Boolean = False
    Private _enabled As Boolean = True
    Public Property _Text As String
        Set(value As String)
            ' The literal "crlf" becomes a line break, and empty or missing text collapses the block.
            value = If(value, "").Replace("crlf", vbCrLf)
            txtBlock.Text = value
            If String.IsNullOrEmpty(value) Then
                txtBlock.Visibility = Visibility.Collapsed
            Else
                txtBlock.Visibility = Visibility.Visible
            End If
        End Set
        Get
            Return txtBlock.Text
        End Get
    End Property

    Public Property _IsSpinning As Boolean
        Set(value As Boolean)
            _Spinning = value
            ' Starting again always resumes from the frame after frame 0.
            imgNum = 0
            If Not _enabled Then Exit Property 'So we can still get the text property feature
            If value = True Then
                LoadImages()
                timer1.Start()
            Else
                timer1.Stop()
                ' Stopping leaves the final frame (index 11) on screen.
                If imgList.Count > 0 Then
                    Image1.Source = imgList(imgList.Count - 1)
                End If
            End If
        End Set
        Get
            Return _Spinning
        End Get
    End Property

    Public Property _BackGroundColor As Color
        Set(value As Color)
            ' This changes the shared brush in place, so every element that uses BackColor changes
            ' with it.
            DirectCast(Resources("BackColor"), SolidColorBrush).Color = value
        End Set
        Get
            Return DirectCast(Resources("BackColor"), SolidColorBrush).Color
        End Get
    End Property

    Private Sub LoadImages()
        If imgList.Count = 0 Then
            Dim imgPath As String
            ' Loads frames Heal0 through Heal11 in order.
            For i = 0 To 11
                imgPath = "pack://application:,,,/MelriVel;component/AnimationImages/Heal" + i.ToString + ".png"
                AddImage(imgPath)
                ' After the loop, frame 0 is the one shown.
                Image1.Source = imgList(0)
            Next
        End If
    End Sub
    Private Sub AddImage(ByVal imgPath As String)
        Dim img As New BitmapImage
        img.BeginInit()
        img.UriSource = New Uri(imgPath)
        img.EndInit()
        imgList.Add(img)
    End Sub

    Private Sub timer1_Elapsed(ByVal sender As Object, ByVal e As System.Timers.ElapsedEventArgs) Handles timer1.Elapsed
        ' The timer is stopped first so ticks cannot pile up while the UI thread is busy;
        ' loadImage restarts it.
        timer1.Stop()
        imgNum += 1
        ' After index 11, the index wraps back to 0.
        If imgNum > imgList.Count - 1 Then imgNum = 0
        ' UI elements may only be touched on the Dispatcher thread, and Invoke waits for loadImage
        ' to finish.
        Me.Dispatcher.Invoke(New SubsDelegate(AddressOf loadImage))
    End Sub
    Private Sub loadImage()
        Image1.Source = imgList(imgNum)
        ' If spinning was turned off between the tick and this call, the timer stays stopped.
        If _Spinning = True Then
            timer1.Start()
        End If
    End Sub
    Public Sub New()
        InitializeComponent()
        Me.timer1 = New Timer
        ' At 66 ms per frame, a full cycle of 12 frames takes about 0.8 s.
        Me.timer1.Interval = 66
    End Sub

    Private Delegate Sub SubsDelegate()
End Class
