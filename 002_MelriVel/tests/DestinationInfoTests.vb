''' <summary>
''' Checks how DestinationInfo treats the values it is given. A Base64 Description reads back
''' decoded while plain text stays as set, a comma in a coordinate reads back as a dot, and ToString
''' adds " : " and the description only when one exists.
''' </summary>
Public Class DestinationInfoTests
    <Fact>
    Public Sub Base64DescriptionIsKeptDecodedAndPlainTextAsItIs()
        Dim encoded As New DestinationInfo With {.Description = Convert.ToBase64String(Text.Encoding.UTF8.GetBytes("Café on level 2"))}
        Dim plain As New DestinationInfo With {.Description = "Open daily"}

        Assert.Equal("Café on level 2", encoded.Description)
        Assert.Equal("Open daily", plain.Description)
    End Sub

    <Fact>
    Public Sub DecimalCommaInACoordinateBecomesADot()
        Dim di As New DestinationInfo With {.x = "12,5", .y = "7"}

        Assert.Equal("12.5", di.x)
        Assert.Equal("7", di.y)
    End Sub

    <Fact>
    Public Sub ToStringAddsTheDescriptionOnlyWhenThereIsOne()
        Assert.Equal("Library : Books", New DestinationInfo With {.name = "Library", .Description = "Books"}.ToString())
        Assert.Equal("Library", New DestinationInfo With {.name = "Library"}.ToString())
    End Sub
End Class
