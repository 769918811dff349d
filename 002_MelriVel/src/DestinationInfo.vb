Public Class DestinationInfo
    Private _x As String = "" 'relative x-axis location on map, 800x527 is the MAX!

    Public Property x As String
        Get
            Return _x
        End Get
        Set(value As String)
            ' Commas become dots, so coordinates written with a decimal comma are stored with a
            ' decimal point. Assigning Nothing throws.
            _x = value.Replace(",", ".")
        End Set
    End Property

    Private _y As String = "" 'relative y-axis location on map, 800x527 is the MAX!

    Public Property y As String
        Get
            Return _y
        End Get
        Set(value As String)
            _y = value.Replace(",", ".")
        End Set
    End Property

    Public Property name As String = ""

    Public Property isDestination As Boolean = False

    Public Property visible As Boolean = True

    Public Property ParentType As String = "" '[looging needed] never found this used

    Public Property BuildingID As String = "" '[looging needed] never found this used

    Public Property FloorNumber As String = "" '[looging needed] should replace "GlobalVars.ActiveFloor"

    Private _Description As String = "" 'this is used in searches and finds 

    Public Property Description() As String
        Get
            Return _Description
        End Get
        Set(value As String)
            ' The description is stored decoded. Text that is not valid Base64 is kept exactly as
            ' given.
            _Description = base64_decode(value) 'decode the description cause it messes up the search function sometimes
        End Set
    End Property


    Public Property Category As String = "" 'this is used in requests and assigning pics on search page

    Public Property IsKiosk As String = "" '[looging needed] only appears to be used for the off-map people pics... Description should replace this.

    ''' <summary>
    ''' This stays Nothing until a path is assigned.
    ''' </summary>
    Public Property Path As PathInfo = Nothing

    ' 4/3/2012 added this.. so that screensaver can be a fake dest, without looking weird when you click to it.. just lazy code, makes it not have any selection stuff changed if clicked.
    Public Property IsFakeDest() As Boolean = False

    ''' <summary>
    ''' Returns the displayed destination description for Kiosk
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks>This replaces the first level logic when you are trying to display a named destination in the kiosk</remarks>
    Public ReadOnly Property DestInfo() As String
        Get
            ' Falls back to Category when Description is empty or Nothing.
            If Not String.IsNullOrEmpty(Description) Then
                Return Description
            End If
            Return Category
        End Get
    End Property

    ''' <summary>
    ''' Sets a fake destination to true.  We will use the category name as the name of fake destinations
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub SetFakeDestTrue()
        ' This overwrites name with Category, so Category must already be set before calling it.
        name = Category
        IsFakeDest = True
    End Sub

    ''' <summary>
    ''' creates a basic destination with no data.
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub New()


    End Sub


    ''' <summary>
    ''' Constructor for a basic destination containing just X, Y coordinates
    ''' </summary>
    ''' <param name="PositionX"></param>
    ''' <param name="PositionY"></param>
    ''' <remarks></remarks>
    Public Sub New(PositionX As Double, PositionY As Double)
        ' The Double becomes text in the current culture, and the setters then turn a comma into a
        ' dot. For example, 12.5 under a comma culture is stored as "12.5".
        x = PositionX
        y = PositionY
    End Sub


    ''' <summary>
    ''' used to base64 decode data from server rather than VBs convert.frombase64xxxx.  VB was messing up some code
    ''' </summary>
    ''' <param name="input">string to decode</param>
    ''' <returns>UTF8 decoded string</returns>
    ''' <remarks></remarks>
    Public Function base64_decode(input As String) As String
        Try
            ' Empty, non-Base64 or undecodable input is returned unchanged, so plain text passes
            ' through.
            If String.IsNullOrEmpty(input) Then Return input
            If GlobalVars.IsBase64String(input) = False Then Return input
            Dim bytInput As Byte() = Convert.FromBase64String(input) 'correct buffer from which to strip the padding
            Return System.Text.UTF8Encoding.UTF8.GetString(bytInput) 'reads the decoded bytes as utf8.  This drops the padding.
        Catch ex As Exception
            Return input
        End Try
    End Function
    ''' <summary>
    ''' easy override for this type
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overrides Function ToString() As String
        ' The " : Description" suffix is added only when Description is non-empty.
        Return name & IIf(String.IsNullOrEmpty(Description), "", " : " & Description)
    End Function


End Class
