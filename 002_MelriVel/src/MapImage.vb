' Holds a map's type, building and floor ids, URL and loaded bitmap.
Imports System.Windows.Media.Imaging

Public Class MapImage
    Public Property MapType As String = ""

    Public BuildingId As Integer? = -1
    Public FloorNumber As Integer? = -1
    Public Url As String = ""
    Public bitImg As BitmapImage = Nothing

End Class
