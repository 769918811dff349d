Imports System
Imports System.Threading
Imports System.Timers
Imports System.Windows

Partial Public Class UserControl1
    Private Delegate Sub SubsDelegate()
    Private WithEvents timer1 As System.Timers.Timer
    ''' <summary>
    ''' System.Timers.Timer raises Elapsed on a thread-pool thread, so the image swap is handed to
    ''' the UI thread through the Dispatcher.
    ''' </summary>
    Private Sub timer1_Elapsed(ByVal sender As System.Object, ByVal e As System.Timers.ElapsedEventArgs) Handles timer1.Elapsed
        ' Stopped first so a slow swap cannot queue overlapping ticks; loadImage starts it again
        ' once the swap is done, while the control is loaded.
        timer1.Stop()

        Me.Dispatcher.Invoke(New SubsDelegate(AddressOf loadImage))


    End Sub
    Private Sub loadImage()


        If img1.Visibility = Windows.Visibility.Visible Then
            img1.Visibility = Windows.Visibility.Hidden
            img2.Visibility = Windows.Visibility.Visible
        ElseIf img2.Visibility = Windows.Visibility.Visible Then
            img2.Visibility = Windows.Visibility.Hidden
            img3.Visibility = Windows.Visibility.Visible
        ElseIf img3.Visibility = Windows.Visibility.Visible Then
            img3.Visibility = Windows.Visibility.Hidden
            img1.Visibility = Windows.Visibility.Visible
        End If
        ' A control that has been unloaded meanwhile stays stopped until it is loaded again.
        If IsLoaded Then timer1.Start()
    End Sub
    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        timer1 = New System.Timers.Timer()
        ' 300 ms per frame, so one full three-image cycle takes about 900 ms.
        timer1.Interval = 300
    End Sub
    Private Sub UserControl1_Loaded(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs) Handles Me.Loaded
        timer1.Start()
    End Sub
    Private Sub UserControl1_Unloaded(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs) Handles Me.Unloaded
        timer1.Stop()
    End Sub

 
End Class
