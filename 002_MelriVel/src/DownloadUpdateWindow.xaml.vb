Imports System.ComponentModel
Imports System.Net
Imports System.Windows

''' <summary>
''' Downloads an update installer into the temp folder while showing its progress, then starts it
''' and ends the program. A failed download is told and the window closes.
''' </summary>
Public Class DownloadUpdateWindow

#Region "Variables"
    ''' <summary>
    ''' WithEvents is what lets the Handles clauses below attach the progress and completion
    ''' handlers.
    ''' </summary>
    Private WithEvents wcDownload As New WebClient
    Private ReadOnly _url As String
    Private ReadOnly _targetFile As String
#End Region

    Public Sub New(url As String)
        InitializeComponent()
        _url = url
        ' The name comes from the URL's path only, so "/files/Setup.exe?x=1" gives "Setup.exe". A
        ' path ending in "/" gives an empty name and the fallback.
        Dim fileName As String = IO.Path.GetFileName(New Uri(url).LocalPath)
        If String.IsNullOrEmpty(fileName) Then fileName = "KioskUpdate.exe"
        _targetFile = IO.Path.Combine(IO.Path.GetTempPath(), fileName)
    End Sub

#Region "Event Handlers"
    Private Sub DownloadUpdateWindow_Loaded(sender As Object, e As RoutedEventArgs) Handles Me.Loaded
        ' Starting from Loaded means the window is on screen before progress arrives. WebClient
        ' raises its events on the thread that started the download.
        wcDownload.DownloadFileAsync(New Uri(_url), _targetFile)
    End Sub

    Private Sub wcDownload_DownloadProgressChanged(sender As Object, e As DownloadProgressChangedEventArgs) Handles wcDownload.DownloadProgressChanged
        pbDownload.Value = e.ProgressPercentage
    End Sub

    Private Sub wcDownload_DownloadFileCompleted(sender As Object, e As AsyncCompletedEventArgs) Handles wcDownload.DownloadFileCompleted
        ' A cancel without an error still shows the message, with no detail after it.
        If e.Error IsNot Nothing OrElse e.Cancelled Then
            Xceed.Wpf.Toolkit.MessageBox.Show("The update could not be downloaded." & vbNewLine & vbNewLine &
                                              If(e.Error IsNot Nothing, e.Error.Message, ""),
                                              "Update Error", , MessageBoxImage.Error)
            Me.Close()
            Return
        End If
        ' The installer is started before Shutdown so that it keeps running after the kiosk exits.
        Process.Start(_targetFile)
        Application.Current.Shutdown()
    End Sub
#End Region

End Class
