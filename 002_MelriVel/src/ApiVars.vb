''' <summary>
''' State of the loaded project: its key and name, its destination groups, and the start and end of
''' the route being shown.
''' </summary>
Module ApiVars
    Public ProjectUniqueId As String = ""
    Public ProjectName As String = ""
    Public Groups As New List(Of DestinationGroup)

    ''' <summary>
    ''' The kiosk's own location: its name as saved in settings.xml, the destination itself and its
    ''' coordinates as "x,y".
    ''' </summary>
    Public StartingDestName As String = ""
    Public StartingDest As DestinationInfo = Nothing
    Public StartingDestCoords As String = ""

    Public EndingDest As DestinationInfo = Nothing
    ''' <summary>
    ''' The name of every destination a route was asked for, in order.
    ''' </summary>
    Public GetPathEndDestNames As New List(Of String)
End Module
