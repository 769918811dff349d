Public Class PathInfo
    Public Property pathPoints As List(Of String) = New List(Of String)()  'used to store the node points in a path
    Public Property Directions As List(Of String) = New List(Of String)()  'used to store a list of instructions

    Public Sub New()

    End Sub

    ''' <summary>
    ''' The caller's lists are stored directly, so later changes to them show here. Passing Nothing
    ''' replaces the empty defaults.
    ''' </summary>
    Public Sub New(_pathPoints As List(Of String), _Directions As List(Of String))
        pathPoints = _pathPoints
        Directions = _Directions
    End Sub
End Class
