''' <summary>
''' GlobalVars keeps the settings file under appDataFolder, pointed here at a new temporary folder
''' for each test. Its state is shared, so these tests run one after another in this class.
''' </summary>
Public Class SettingsTests
    ''' <summary>
    ''' xUnit makes a new instance for each test, so each test gets its own new folder name.
    ''' </summary>
    Private ReadOnly _folder As String = IO.Path.Combine(IO.Path.GetTempPath(), "kiosk_" & Guid.NewGuid().ToString("N"))

    Public Sub New()
        GlobalVars.appDataFolder = _folder
        ' The test names tie the default banners to a Full account.
        GlobalVars.ProjectOwnerStatus = New UserStatus With {.AccountType = UserAccountTypes.Full}
        ' BannerMessages is shared, so it is cleared to keep banners from earlier tests out of the
        ' counts.
        GlobalVars.BannerMessages.Clear()
    End Sub

    Private ReadOnly Property SettingsFile As String
        Get
            Return _folder & "\settings.xml"
        End Get
    End Property

    <Fact>
    Public Sub DefaultSettingsAreWrittenAndTheirBannersLoadedForAFullAccount()
        ' The new folder has no file yet, so every setting here comes from the defaults.
        GlobalVars.MakeSureSettingsFileExists()

        Dim root As XElement = XDocument.Load(SettingsFile).Root
        Assert.Equal("", root.<AdminPass>.Value)
        Assert.Equal("", root.<ProjectKey>.Value)
        Assert.Equal("Test", root.<WindowState>.Value)
        Assert.Equal("False", root.<HideMiddleFloors>.Value)
        Assert.False(GlobalVars.HideMiddleFloors)
        Assert.Equal(10, GlobalVars.BannerMessages.Count)
        Assert.Equal("You Can Build This System Yourself", GlobalVars.BannerMessages(1).Message)
        Assert.Equal("Customize & Make It Your Own", GlobalVars.BannerMessages(5).Message)
    End Sub

    <Fact>
    Public Sub MissingSettingsAreAddedWithTheirDefaults()
        IO.Directory.CreateDirectory(_folder)
        ' The file holds only AdminPass and one banner. The missing settings must be added while
        ' these two values stay as they are.
        Call New XDocument(New XElement("Root",
                                        New XElement("AdminPass", "secret"),
                                        New XElement("BannerMessages", New XElement("BannerMessage", "Welcome")))).Save(SettingsFile)

        GlobalVars.MakeSureSettingsFileExists()

        Dim root As XElement = XDocument.Load(SettingsFile).Root
        Assert.Equal("secret", root.<AdminPass>.Value)
        Assert.Equal("", root.<StartDestName>.Value)
        Assert.Equal("Landscape", root.<DisplayMode>.Value)
        Assert.Equal("", root.<ProjectKey>.Value)
        Assert.Equal("False", root.<HideMiddleFloors>.Value)
        ' The saved banner stays first and is not replaced by the defaults.
        Assert.Equal("Welcome", GlobalVars.BannerMessages(0).Message)
    End Sub

    <Fact>
    Public Sub SavedKioskIsFoundAmongTheGroupsRegardlessOfCase()
        GlobalVars.MakeSureSettingsFileExists()
        ' The comma in "120,5" should come back as a dot in StartingDestCoords. The lobby comes
        ' after "Gym", so the search must look past the first destination.
        Dim lobby As New DestinationInfo With {.name = "Main Lobby", .x = "120,5", .y = "45"}
        ApiVars.Groups.Clear()
        ApiVars.Groups.Add(New DestinationGroup("Halls", New List(Of DestinationInfo) From {New DestinationInfo With {.name = "Gym"}, lobby}))
        Dim settings As XDocument = XDocument.Load(SettingsFile)

        ' The case differs from "Main Lobby", so a match here shows the name is compared without
        ' regard to case.
        settings.Root.<StartDestName>.Value = "main LOBBY"
        settings.Save(SettingsFile)
        Assert.True(GlobalVars.IsKioskSettingSet())
        Assert.Same(lobby, ApiVars.StartingDest)
        Assert.Equal("120.5,45", ApiVars.StartingDestCoords)

        ' No group holds this name, so the kiosk setting counts as not set.
        settings.Root.<StartDestName>.Value = "Roof"
        settings.Save(SettingsFile)
        Assert.False(GlobalVars.IsKioskSettingSet())
    End Sub
End Class
