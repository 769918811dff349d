''' <summary>
''' Pairs a name with a list of destinations; ToString returns just the name, which is what a list
''' shows by default.
''' </summary>
Public Class DestinationGroup
    Public Property Name As String = ""
    Public Property Dests As List(Of DestinationInfo)

    Public Sub New()

    End Sub

    Public Sub New(_name As String, _dests As List(Of DestinationInfo))
        Name = _name
        Dests = _dests
    End Sub

    Public Overrides Function ToString() As String
        Return Name
    End Function
End Class
