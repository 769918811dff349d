' Holds a floor number with its offset value and bounding rectangle.
Imports System.Windows

Public Class FloorOffset
    Public Property FloorNumber As Integer = 0

    Public Property offset As Double = 0

    Public Property Bounds As Rect
End Class
