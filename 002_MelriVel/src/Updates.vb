''' <summary>
''' Pairs a version with a URL and timestamp; the empty constructor uses the running application's
''' version and the current local time, and leaves Url unset.
''' </summary>
Public Class Updates
    Public Property AppVersion As Version

    Public Property Url As String

    Public Property Updated As DateTime

    Public Sub New(ver As Version, uri As String, uploaded As DateTime)
        AppVersion = ver
        Url = uri
        Updated = uploaded
    End Sub

    Public Sub New()
        AppVersion = My.Application.Info.Version
        Updated = Now()
    End Sub
End Class
