''' <summary>
''' Checks FloorCounter: each assignment adds to a floor's count, and a floor never set reads 0.
''' FloorsToShow holds the floors counted at least twice and SkippedFloors holds the rest.
''' </summary>
Public Class FloorCounterTests
    <Fact>
    Public Sub SettingAFloorAgainAddsToItsCount()
        Dim counter As New FloorCounter
        counter(3) = 1
        counter(3) = 1
        counter(5) = 4

        Assert.Equal(2, counter(3))
        Assert.Equal(4, counter(5))
        Assert.Equal(0, counter(7))
    End Sub

    <Fact>
    Public Sub FloorsWithAtLeastTwoAreShownAndTheOthersSkipped()
        Dim counter As New FloorCounter
        counter(1) = 1
        counter(2) = 2
        counter(3) = 1
        counter(3) = 1

        Assert.Equal({2, 3}, counter.FloorsToShow)
        Assert.Equal({1}, counter.SkippedFloors)
    End Sub
End Class
