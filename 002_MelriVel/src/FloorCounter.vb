''' <summary>
''' This class started as floor counter but seems to be used to store counts of 
''' other stuff...
''' </summary>
''' <remarks>Needed to look for a count of other kiosks</remarks>
Public Class FloorCounter
    ''' <summary>
    ''' The key is a floor number and the value is a running count for that floor.
    ''' </summary>
    Public Floors As New Dictionary(Of Integer, Integer)

    ''' <summary>
    ''' Overload this class with the ability to return stuff from it, or set it with our floor
    ''' and our floor count.. since FloorCount might not always increment on by 1, this is handy
    ''' for other things
    ''' </summary>
    Default Public Property Item(FloorNum As Integer) As Integer
        Get
            ' Floors that were never set read as 0.
            Return If(Floors.ContainsKey(FloorNum), Floors(FloorNum), 0)
        End Get
        Set(value As Integer)
            'If the key is already there' add to it.
            If Floors.ContainsKey(FloorNum) Then
                ' Setting adds to the stored count rather than replacing it. Assigning counter(3)
                ' = 1 twice leaves floor 3 at 2.
                Floors(FloorNum) += value
            Else
                Floors.Add(FloorNum, value)
            End If
        End Set
    End Property

    Public ReadOnly Property SkippedFloors() As List(Of Integer)
        Get

            Dim SkipFloorList As New List(Of Integer)

            For Each floorCount In Floors
                ' Floors counted below 2 are skipped and FloorsToShow takes the rest, so each
                ' stored floor lands in exactly one list.
                If floorCount.Value < 2 Then
                    SkipFloorList.Add(floorCount.Key)
                End If
            Next
            Return SkipFloorList
        End Get
    End Property

    Public ReadOnly Property FloorsToShow() As List(Of Integer)
        Get
            Dim ShowFloorList As New List(Of Integer)

            For Each floorCount In Floors
                If floorCount.Value > 1 Then
                    ShowFloorList.Add(floorCount.Key)
                End If
            Next
            Return ShowFloorList
        End Get
    End Property
End Class
