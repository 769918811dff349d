Imports System.ComponentModel
Imports System.Globalization
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Media
Imports System.Windows.Media.Imaging

''' <summary>
''' The map: the floor images stacked top floor first inside ZoomControl1, with the route and the
''' start and end markers drawn over them. Points are "x,y" in pixels of the stacked images, so a
''' point on a floor has that floor's offset in GlobalVars.FloorYOffsets added to its y.
''' </summary>
Public Class GraphPanel

#Region "Dependency Properties"
    ''' <summary>
    ''' One image per floor, in the order of GlobalVars.MapImages.
    ''' </summary>
    Public Shared MapImagesProperty As DependencyProperty = DependencyProperty.Register("MapImages", GetType(BitmapSource()),
                                                                                            GetType(GraphPanel), New UIPropertyMetadata(Nothing, AddressOf OnMapImagesChanged))

    <Category("Common")>
    Public Property MapImages() As BitmapSource()
        Get
            Return GetValue(MapImagesProperty)
        End Get
        Set(ByVal value As BitmapSource())
            SetValue(MapImagesProperty, value)
        End Set
    End Property

    Private Shared Sub OnMapImagesChanged(d As DependencyObject, e As DependencyPropertyChangedEventArgs)
        DirectCast(d, GraphPanel).LoadFloors()
    End Sub
#End Region

    Public Sub New()
        InitializeComponent()
    End Sub

#Region "Floors"
    ''' <summary>
    ''' Each image is sized to its pixels once it has downloaded, so the stack matches the offsets.
    ''' </summary>
    Private Sub LoadFloors()
        spFloors.Children.Clear()
        If MapImages Is Nothing Then Return
        For Each bmp As BitmapSource In MapImages
            Dim img As New Image With {.Source = bmp, .Stretch = Stretch.Fill}
            If bmp.IsDownloading Then
                AddHandler bmp.DownloadCompleted, Sub(sender As Object, e As EventArgs) SizeToPixels(img, bmp)
            Else
                SizeToPixels(img, bmp)
            End If
            spFloors.Children.Add(img)
        Next
    End Sub

    Private Shared Sub SizeToPixels(img As Image, bmp As BitmapSource)
        img.Width = bmp.PixelWidth
        img.Height = bmp.PixelHeight
    End Sub

    ''' <summary>
    ''' Shows the floors in GlobalVars.tmpOffsets and hides the others.
    ''' </summary>
    Private Sub ShowFloors()
        If GlobalVars.MapImages Is Nothing Then Return
        For i As Integer = 0 To Math.Min(spFloors.Children.Count, GlobalVars.MapImages.Count) - 1
            Dim floor As Integer = GlobalVars.MapImages(i).FloorNumber.GetValueOrDefault(-1)
            Dim shown As Boolean = GlobalVars.tmpOffsets.Any(Function(fo) fo.FloorNumber = floor)
            spFloors.Children(i).Visibility = If(shown, Visibility.Visible, Visibility.Collapsed)
        Next
    End Sub

    ''' <summary>
    ''' The floor whose bounds hold y, or Nothing.
    ''' </summary>
    Private Shared Function FloorAt(y As Double, offsets As List(Of FloorOffset)) As FloorOffset
        Return offsets.FirstOrDefault(Function(fo) y >= fo.Bounds.Top AndAlso y < fo.Bounds.Bottom)
    End Function

    Private Shared Function ParsePoint(coords As String) As Point
        Dim parts As String() = coords.Split(","c)
        Return New Point(Double.Parse(parts(0), CultureInfo.InvariantCulture), Double.Parse(parts(1), CultureInfo.InvariantCulture))
    End Function

    Private Shared Sub PlaceMarker(marker As UIElement, p As Point)
        Canvas.SetLeft(marker, p.X)
        Canvas.SetTop(marker, p.Y)
        marker.Visibility = Visibility.Visible
    End Sub
#End Region

#Region "Route and Markers"
    ''' <summary>
    ''' Draws the route with the start marker at its first point and the end marker at its last, and
    ''' fits the view to it. With GlobalVars.HideMiddleFloors, floors holding fewer than two of its
    ''' points are hidden and the points below them move up by the height they leave.
    ''' </summary>
    Public Sub ShowPath(points As String())
        Dim pts As List(Of Point) = points.Select(AddressOf ParsePoint).ToList
        If GlobalVars.HideMiddleFloors AndAlso GlobalVars.FloorYOffsets.Count > 0 Then
            Dim pointFloors As List(Of FloorOffset) = pts.Select(Function(p) FloorAt(p.Y, GlobalVars.FloorYOffsets)).ToList
            Dim counter As New FloorCounter
            For Each fo As FloorOffset In pointFloors
                If fo IsNot Nothing Then counter(fo.FloorNumber) = 1
            Next
            If counter.FloorsToShow.Count > 0 Then
                GlobalVars.tmpOffsets = GlobalVars.GetTmpOffsetsList(counter)
                Dim moved As New List(Of Point)
                For i As Integer = 0 To pts.Count - 1
                    Dim oldFo As FloorOffset = pointFloors(i)
                    If oldFo Is Nothing Then Continue For
                    Dim newFo As FloorOffset = GlobalVars.tmpOffsets.FirstOrDefault(Function(fo) fo.FloorNumber = oldFo.FloorNumber)
                    If newFo IsNot Nothing Then moved.Add(New Point(pts(i).X, pts(i).Y + newFo.offset - oldFo.offset))
                Next
                pts = moved
                ShowFloors()
            End If
        End If

        plPath.Points = New PointCollection(pts)
        If pts.Count = 0 Then Return
        PlaceMarker(StartMarker, pts.First)
        PlaceMarker(EndMarker, pts.Last)

        Dim bounds As New Rect(pts.First, pts.Last)
        For Each p As Point In pts
            bounds.Union(p)
        Next
        bounds.Inflate(150, 150)
        ZoomControl1.ZoomTo(bounds)
    End Sub

    ''' <summary>
    ''' Places the start marker at ApiVars.StartingDestCoords on the start's floor, or hides it while
    ''' there is no start or no floor offsets yet. True also brings the start's floor into view.
    ''' </summary>
    Public Sub showStartInfo(bringIntoView As Boolean)
        Dim startFloor As FloorOffset = Nothing
        If ApiVars.StartingDest IsNot Nothing Then
            startFloor = GlobalVars.tmpOffsets.FirstOrDefault(Function(fo) fo.FloorNumber.ToString = ApiVars.StartingDest.FloorNumber.Trim)
        End If
        If startFloor Is Nothing OrElse String.IsNullOrEmpty(ApiVars.StartingDestCoords) Then
            StartMarker.Visibility = Visibility.Collapsed
            Return
        End If

        Dim p As Point = ParsePoint(ApiVars.StartingDestCoords)
        txtStartName.Text = ApiVars.StartingDestName
        PlaceMarker(StartMarker, New Point(p.X, p.Y + startFloor.offset))
        If bringIntoView Then ZoomControl1.ZoomTo(startFloor.Bounds)
    End Sub

    ''' <summary>
    ''' Places the end marker at coords, given in pixels of the stacked images.
    ''' </summary>
    Public Sub showEndInfo(coords As String)
        PlaceMarker(EndMarker, ParsePoint(coords))
    End Sub

    ''' <summary>
    ''' Called once the kiosk location is chosen: the start marker, with its floor brought into view.
    ''' </summary>
    Public Sub ShowStartFloor()
        showStartInfo(True)
    End Sub

    ''' <summary>
    ''' Removes the route and the end marker and shows every floor again. True also brings the start
    ''' floor back into view.
    ''' </summary>
    Public Sub HidePath(bringStartIntoView As Boolean)
        plPath.Points = New PointCollection
        EndMarker.Visibility = Visibility.Collapsed
        GlobalVars.tmpOffsets = GlobalVars.FloorYOffsets
        ShowFloors()
        showStartInfo(bringStartIntoView)
    End Sub
#End Region

#Region "Zoom"
    Public Sub ZoomIn()
        ZoomControl1.Zoom *= 1.25
    End Sub

    Public Sub ZoomOut()
        ZoomControl1.Zoom /= 1.25
    End Sub
#End Region

End Class
