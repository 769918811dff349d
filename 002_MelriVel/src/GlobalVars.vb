Imports System.Net
Imports System.Xml
Imports System.Text.RegularExpressions
Imports System.Reflection
Imports System.Windows
Imports System.Windows.Media.Imaging
Imports System.Windows.Interop
Imports System.Windows.Threading
Imports System.Windows.Controls
Imports System.Threading
Imports System.Collections.ObjectModel
Imports MelriVel.DrawingVisualElements

''' <summary>
''' Module-level state and helpers shared across the app: destination lists, floor-image offsets,
''' banner messages, the settings file, usage reports and update checks. Most members that touch the
''' window call it through ActiveWindowInstance.
''' </summary>
Module GlobalVars

    Public Destinations_Full As New List(Of DestinationInfo)
    Public WithEvents Destinations As New ObservableCollection(Of DestinationInfo)


    Public MapImages As List(Of MapImage)
    Public FloorYOffsets As New List(Of FloorOffset)
    Public tmpOffsets As New List(Of FloorOffset)
    ''' <summary>
    ''' Starts as an empty array rather than Nothing, so code can read its Length or loop over it
    ''' before any arguments are assigned.
    ''' </summary>
    Public CommandLineArgs As String() = New String() {}

    ''' <summary>
    ''' Folder under the roaming application-data path. MakeSureSettingsFileExists creates it if
    ''' missing, and every settings routine reads settings.xml from it.
    ''' </summary>
    Public appDataFolder As String = Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) & ("\SynoRia_KioskApp")
    Public AppDirectory As String = System.IO.Path.GetDirectoryName(System.Reflection.Assembly.GetExecutingAssembly().Location)

    ''' <summary>
    ''' Fires every 3,600,000 ms (1000 * 60 * 60, one hour), repeats because AutoReset is on, and
    ''' runs from module initialisation. As a System.Timers timer, its Elapsed handler runs on a
    ''' thread-pool thread, not the UI thread.
    ''' </summary>
    Public WithEvents tmrUsageReport As New Timers.Timer With {.Interval = (1000 * 60) * 60, .AutoReset = True, .Enabled = True}
    Public BannerMessages As New ObservableCollection(Of BannerMessage)
    Public ProjectOwnerStatus As New UserStatus

    Private Sub tmrUsageReport_Elapsed(sender As Object, e As Timers.ElapsedEventArgs) Handles tmrUsageReport.Elapsed
        SendUsageReport()
    End Sub

    ''' <summary>
    ''' Sends one usage ping as a GET request whose query string carries a token, the running
    ''' assembly's version, the OS version string and the current project id. Any failure, such as
    ''' no network or a bad response, is swallowed, so callers never see an error.
    ''' </summary>
    Public Sub SendUsageReport()
        Try
            Dim wc As New WebClient
            'Get all necessary data to form the query string
            Dim osVersion As String = OSInfo.VersionString
            Dim token As String = "YOUR_USAGE_REPORT_TOKEN"
            Dim appversion As String = System.Reflection.Assembly.GetExecutingAssembly().GetName().Version.ToString()
            Dim queryString As String = String.Format("?token={0}&appversion={1}&osinfo={2}&projectkey={3}", token, appversion, osVersion, ApiVars.ProjectUniqueId)
            wc.DownloadString("http://vendor.example/appmonitor/report.php" & queryString)
        Catch ex As Exception
            ' silently
        End Try
    End Sub

    ''' <summary>
    ''' Makes SendInitialUsageReport run once per process. The hourly timer bypasses this flag and
    ''' reports regardless.
    ''' </summary>
    Public InitialUsageReportSent As Boolean = False
    ''' <summary>
    ''' Defaults to True only until MakeSureSettingsFileExists reads the stored value. A freshly
    ''' created settings file gets False for this setting.
    ''' </summary>
    Public HideMiddleFloors As Boolean = True
    ''' <summary>
    ''' The flag is set only after SendUsageReport returns. Because that call swallows its own
    ''' errors, a failed first report still counts as sent.
    ''' </summary>
    Public Sub SendInitialUsageReport()
        If InitialUsageReportSent = True Then Exit Sub

        SendUsageReport()
        InitialUsageReportSent = True

    End Sub

    ' vars used for other classes (mainly classes with timers and web access)
    Public Property ActiveWindowInstance As Object = Nothing

    ''' <summary>
    ''' Makes the getting-started message appear at most once per run.
    ''' </summary>
    Private _HasShownTheLaunchInfoBox As Boolean = False
    Public Sub ShowLaunchInfoBox()
        ' An early exit here leaves the flag unset, so a later call can still show the box once
        ' the password or kiosk-selection child window closes.
        If _HasShownTheLaunchInfoBox = True Then Exit Sub
        If Not IsNothing(ActiveWindowInstance) Then
            ' ActiveWindowInstance is typed Object, so these members are resolved late, at run
            ' time. A window without them would throw here.
            If ActiveWindowInstance.cwExitPass.IsOpen OrElse ActiveWindowInstance.ChildWin_SelectKiosk.IsOpen Then Exit Sub
        End If
        _HasShownTheLaunchInfoBox = True

        Dim message As String = "To access the menu and/or close this application, triple click on the rotating banner at the top of the window. This will open the menu which will require you to enter the admin password to continue. The admin password is blank by default."
        Xceed.Wpf.Toolkit.MessageBox.Show(message, "SynoRia™ -- Getting Started", MessageBoxButton.OK)
    End Sub

    ''' <summary>
    ''' Reads the first update element's version, url and date from a remote XML feed and compares
    ''' the version with a fresh Updates instance. If the feed is newer and served over HTTPS, it
    ''' queues the downloader on the UI thread and returns True. Any load or parse failure leaves
    ''' the result False.
    ''' </summary>
    Function CheckForUpdates() As Boolean
        Dim hasUpdated As Boolean = False
        Dim XmlNS As XNamespace = XNamespace.Get("")
        Dim el_Update As XName = XmlNS.GetName("update")
        Dim el_Update_Version As XName = XmlNS.GetName("version")
        Dim el_Update_URL As XName = XmlNS.GetName("url")
        Dim el_Update_Date As XName = XmlNS.GetName("date")

        Try
            Dim updatesXML As New XDocument
            updatesXML = XDocument.Load("https://www.vendor.example/DesktopApps/KioskUpdates.php")
            Dim updateElements = updatesXML.Root.Elements(el_Update)
            Dim wUpdate As New Updates
            ' Value on the sequence returned by Elements is Visual Basic's XML axis property,
            ' which yields the text of the first matching element.
            wUpdate.AppVersion = Version.Parse(updateElements.Elements(el_Update_Version).Value)
            wUpdate.Url = updateElements.Elements(el_Update_URL).Value
            wUpdate.Updated = Date.Parse(updateElements.Elements(el_Update_Date).Value)
            Dim CurrentAppVer As New Updates

            ' Only an installer served over HTTPS is downloaded, so it cannot be swapped in transit.
            If CurrentAppVer.AppVersion < wUpdate.AppVersion AndAlso New Uri(wUpdate.Url).Scheme = Uri.UriSchemeHttps Then
                ' Window creation must happen on the UI thread, so the URL is handed to the
                ' dispatcher through OneVarDelegate instead of calling OpenDownloader directly.
                Application.Current.Dispatcher.BeginInvoke(New OneVarDelegate(AddressOf OpenDownloader), wUpdate.Url)
                hasUpdated = True
            End If
        Catch ex As Exception
            ' silent
        End Try
        Return hasUpdated
    End Function

    ''' <summary>
    ''' Shows the update downloader for the given URL, then closes the current main window, leaving
    ''' the downloader as the window the user sees.
    ''' </summary>
    Public Sub OpenDownloader(URL As String)
        Dim m As New DownloadUpdateWindow(URL)
        m.Show()
        ActiveWindowInstance.Close()
    End Sub

    ''' <summary>
    ''' Tells the debugger to step over this method rather than into it.
    ''' </summary>
    <DebuggerStepThrough()> _
    Public Sub DoEvents()
        ' Prevents re-entry. A DoEvents call made while an earlier one is still pumping messages
        ' returns immediately instead of nesting another loop.
        If IsDoingEvents Then
            Console.WriteLine("**IsDoingEvents = True <<>> Skipping DoEvents()")
            Exit Sub
        End If
        IsDoingEvents = True
        Try
            ' This action does nothing except clear the re-entry flag. Its only job is to mark the
            ' point at which the dispatcher queue has been drained.
            Dim endDoEvents As New Action(Function() As Object
                                       IsDoingEvents = False
                                       Return Nothing
                                   End Function)


            ' Invoke blocks until the action runs. At Background priority it runs only after
            ' queued higher-priority work such as input, layout and rendering. When called on the
            ' UI thread, WPF keeps processing those items meanwhile, so the UI updates before this
            ' method returns.
            Application.Current.Dispatcher.Invoke(endDoEvents, DispatcherPriority.Background, Nothing)
        Catch ex As Exception
        End Try

    End Sub

    ''' <summary>
    ''' Copies the items into a new collection in enumeration order. Later changes to the source are
    ''' not reflected, and a Nothing source throws when iterated.
    ''' </summary>
    Public Function ToObservableCollection(Of T)(coll As System.Collections.Generic.IEnumerable(Of T)) As ObservableCollection(Of T)
        Dim observableCollection As New ObservableCollection(Of T)()
        For Each item In coll
            observableCollection.Add(item)
        Next
        Return observableCollection
    End Function

#Region "ZoomingAndStuff"
    ''' <summary>
    ''' Stacks the floor images vertically in MapImages order, giving each one a top offset and
    ''' bounds. For example, heights 800 and 600 give offsets 0 and 800, and the second floor's
    ''' bounds are (0, 800, width, 600).
    ''' </summary>
    Public Sub GetOffsetsList()
        Dim _FloorYOffsets As New List(Of FloorOffset)
        Dim currentPos As Integer = 0

        For Each mi As MapImage In MapImages
            Dim bi As BitmapImage = mi.bitImg
            Dim _FO As New FloorOffset With {.FloorNumber = mi.FloorNumber, .offset = currentPos,
                                                 .Bounds = New Rect(0.0, currentPos, bi.PixelWidth, bi.PixelHeight)}
            _FloorYOffsets.Add(_FO)
            currentPos += bi.PixelHeight
        Next
        ' Both fields receive the same list instance, so any change made through tmpOffsets is
        ' also seen through FloorYOffsets until one of them is reassigned.
        FloorYOffsets = _FloorYOffsets
        tmpOffsets = _FloorYOffsets
    End Sub
    ''' <summary>
    ''' Same stacking as GetOffsetsList, except that floors whose counter value is 1 or less are
    ''' skipped and take no vertical space. For example, with heights 800, 500 and 600 where only
    ''' the middle floor fails the test, the offsets are 0 and 800.
    ''' </summary>
    Public Function GetTmpOffsetsList(_FloorCounter As FloorCounter) As List(Of FloorOffset)
        Dim _FloorYOffsets As New List(Of FloorOffset)
        Dim currentPos As Integer = 0

        For Each mi As MapImage In MapImages
            If _FloorCounter(mi.FloorNumber) > 1 Then
                Dim bi As BitmapImage = mi.bitImg
                Dim _FO As New FloorOffset With {.FloorNumber = mi.FloorNumber, .offset = currentPos,
                                                     .Bounds = New Rect(0.0, currentPos, bi.PixelWidth, bi.PixelHeight)}
                _FloorYOffsets.Add(_FO)
                currentPos += bi.PixelHeight
            End If
        Next
        Return _FloorYOffsets
    End Function
    Private Sub PrintBitmapImage(bi As BitmapImage)

    End Sub
#End Region

#Region "General Functions"
    ''' <summary>
    ''' Creates the settings folder and a default settings.xml if needed, then fills in any missing
    ''' settings. After that it loads the start destination name and HideMiddleFloors, fetches the
    ''' owner status when a project key is present, and finally loads the banner messages.
    ''' </summary>
    Public Sub MakeSureSettingsFileExists()
        Dim XmlNS As XNamespace = XNamespace.Get("")
        Dim el_Root As XName = XmlNS.GetName("Root")
        Dim el_AdminPass As XName = XmlNS.GetName("AdminPass")
        Dim el_StartDestName As XName = XmlNS.GetName("StartDestName")
        Dim el_DisplayMode As XName = XmlNS.GetName("DisplayMode")
        Dim el_ProjectKey As XName = XmlNS.GetName("ProjectKey")
        Dim el_WindowState As XName = XmlNS.GetName("WindowState")
        Dim el_BannerLogo As XName = XmlNS.GetName("BannerLogo")
        Dim el_BannerMessages As XName = XmlNS.GetName("BannerMessages")
        Dim el_BannerMessage As XName = XmlNS.GetName("BannerMessage")
        Dim el_HideMiddleFloors As XName = XmlNS.GetName("HideMiddleFloors")

        If Not IO.Directory.Exists(appDataFolder) Then
            IO.Directory.CreateDirectory(appDataFolder)
        End If
        Dim SettingsFile As String = appDataFolder & "\settings.xml"
        ' The initial document has no HideMiddleFloors element.
        ' MakeSureAllSettingsExistInSettingsFile adds it right afterwards with the value False.
        If Not IO.File.Exists(SettingsFile) Then
            Dim nDoc As New XDocument(New XDeclaration("1.0", "utf-8", Nothing),
                                      New XElement(el_Root,
                                                   New XElement(el_AdminPass, ""),
                                                   New XElement(el_StartDestName, ""),
                                                   New XElement(el_DisplayMode, "Landscape"),
                                                   New XElement(el_ProjectKey, ""),
                                                   New XElement(el_WindowState, "Test"),
                                                   New XElement(el_BannerLogo, ""),
                                                   New XElement(el_BannerMessages,
                                                              New XElement(el_BannerMessage, "Project Name"),
                                                              New XElement(el_BannerMessage, "You Can Build This System Yourself"),
                                                              New XElement(el_BannerMessage, "Project Name"),
                                                              New XElement(el_BannerMessage, "Wayfinding Systems Made Easy"),
                                                              New XElement(el_BannerMessage, "Project Name"),
                                                              New XElement(el_BannerMessage, "Customize & Make It Your Own"),
                                                              New XElement(el_BannerMessage, "Project Name"),
                                                              New XElement(el_BannerMessage, "SynoRia™"),
                                                              New XElement(el_BannerMessage, "Project Name"),
                                                              New XElement(el_BannerMessage, "Wayfinding Systems Made Easy")
                                                             )
                                                   ))
            nDoc.Save(SettingsFile)
        End If
        ' Must run before the reads below so that every element they query exists, including
        ' HideMiddleFloors, which only this step adds to a new file.
        MakeSureAllSettingsExistInSettingsFile()

        Dim loadSettingsFile As New XDocument
        loadSettingsFile = XDocument.Load(SettingsFile)
        StartingDestName = loadSettingsFile.Root.Elements(el_StartDestName).Value
        HideMiddleFloors = CBool(loadSettingsFile.Root.Elements(el_HideMiddleFloors).Value)
        If Not String.IsNullOrEmpty(loadSettingsFile.Root.Elements(el_ProjectKey).Value) Then
            ' get the project owner status from the api
            Dim projectownerJson As String = ApiHelper.Api.GetProjectOwnerStatus(loadSettingsFile.Root.Elements(el_ProjectKey).Value)
            ' The owner status is set before LoadBannerMessages runs because its account type
            ' decides whether banners come from the local file or the remote feed.
            ProjectOwnerStatus = Newtonsoft.Json.JsonConvert.DeserializeObject(Of UserStatus)(projectownerJson)
        End If
        LoadBannerMessages()
    End Sub
    ''' <summary>
    ''' Fills BannerMessages from the remote feed unless the account type is Free or Full. For those
    ''' two types it uses the stored messages, falling back to the remote feed when none are stored.
    ''' It then pads the collection to at least ten entries.
    ''' </summary>
    Public Sub LoadBannerMessages()
        Dim XmlNS As XNamespace = XNamespace.Get("")
        Dim el_BannerMessages As XName = XmlNS.GetName("BannerMessages")

        Dim SettingsFile As String = appDataFolder & "\settings.xml"
        Dim loadSettingsFile As New XDocument
        loadSettingsFile = XDocument.Load(SettingsFile)
        If Not ProjectOwnerStatus.AccountType = UserAccountTypes.Free AndAlso Not ProjectOwnerStatus.AccountType = UserAccountTypes.Full Then
            GetRemoteBannerMessages()


        Else
            ' The collection is cleared only when local messages exist. Otherwise the remote fetch
            ' decides what replaces the current contents.
            If loadSettingsFile.Root.Elements(el_BannerMessages).Descendants("BannerMessage").Count > 0 Then
                BannerMessages.Clear()
                For Each bm As XElement In loadSettingsFile.Root.Elements(el_BannerMessages).Descendants("BannerMessage")
                    BannerMessages.Add(bm.Value)
                Next
            Else

                GetRemoteBannerMessages()
            End If
        End If

        ' Pads with empty entries up to ten. For example, 4 messages gain 6 blanks. A list longer
        ' than ten is left as it is, not trimmed.
        If BannerMessages.Count < 10 Then
            For i = 1 To 10 - BannerMessages.Count
                BannerMessages.Add("")
            Next
        End If
    End Sub
    ''' <summary>
    ''' Replaces BannerMessages with the feed's BannerMessage values, but only if the response is
    ''' non-empty and contains at least one of them. An empty response or an empty list keeps the
    ''' current contents. Any exception resets the collection to two fixed entries.
    ''' </summary>
    Public Sub GetRemoteBannerMessages()
        Try
            Dim WC As New WebClient
            Dim bannerText As String = WC.DownloadString("http://portal.vendor.example/appadverts/bannermessages.php")
            If bannerText.Length > 0 Then
                Dim bannerXML As New XDocument
                bannerXML = XDocument.Parse(bannerText)
                Dim XmlNS As XNamespace = XNamespace.Get("")
                Dim el_BannerMessages As XName = XmlNS.GetName("BannerMessages")

                If Not IsNothing(bannerXML) AndAlso bannerXML.Root.Elements(el_BannerMessages).Descendants("BannerMessage").Count > 0 Then
                    BannerMessages.Clear()
                    For Each bm As XElement In bannerXML.Root.Elements(el_BannerMessages).Descendants("BannerMessage")
                        BannerMessages.Add(bm.Value)
                    Next
                End If
            End If
        Catch ex As Exception
            BannerMessages.Clear()
            BannerMessages.Add("SynoRia™")
            BannerMessages.Add("Project Name")
        End Try
    End Sub
    ''' <summary>
    ''' Adds any of the eight expected settings that are missing, using the same defaults as a new
    ''' file, and saves only if something was added. Existing values are never overwritten.
    ''' </summary>
    Private Sub MakeSureAllSettingsExistInSettingsFile()
        Dim SettingsFile As String = appDataFolder & "\settings.xml"
        Dim loadSettingsFile As New XDocument
        loadSettingsFile = XDocument.Load(SettingsFile)

        Dim BNames As New List(Of XElement)
        BNames.Add(New XElement("BannerMessage") With {.Value = "Project Name"})
        BNames.Add(New XElement("BannerMessage") With {.Value = "You Can Build This System Yourself"})
        BNames.Add(New XElement("BannerMessage") With {.Value = "Project Name"})
        BNames.Add(New XElement("BannerMessage") With {.Value = "Wayfinding Systems Made Easy"})
        BNames.Add(New XElement("BannerMessage") With {.Value = "Project Name"})
        BNames.Add(New XElement("BannerMessage") With {.Value = "Customize & Make It Your Own"})
        BNames.Add(New XElement("BannerMessage") With {.Value = "Project Name"})
        BNames.Add(New XElement("BannerMessage") With {.Value = "SynoRia™"})
        BNames.Add(New XElement("BannerMessage") With {.Value = "Project Name"})
        BNames.Add(New XElement("BannerMessage") With {.Value = "Wayfinding Systems Made Easy"})


        Dim VarNames() As String = {"AdminPass", "StartDestName", "DisplayMode", "ProjectKey", "WindowState", "BannerLogo", "BannerMessages", "HideMiddleFloors"}
        ' Matched to VarNames by index, so the two arrays must stay the same length and in the
        ' same order. Non-string values are stored through their string conversion, so False is
        ' written as "False".
        Dim VarValues() As Object = {"", "", "Landscape", "", "Test", "", BNames.ToArray, False}

        Dim mustSave As Boolean = False
        For i = 0 To VarNames.Length - 1
            Dim nVarName As String = VarNames(i)
            ' Every name in the list is already a valid XML name, so encoding leaves it unchanged.
            nVarName = XmlConvert.EncodeName(nVarName)
            ' Descendants searches the whole tree, so a matching element nested anywhere counts as
            ' present, not just one directly under the root.
            If loadSettingsFile.Root.Descendants(nVarName).Count = 0 Then
                Dim nElement As New XElement(nVarName)
                ' BannerMessages receives the ten default message elements as children. Every
                ' other setting gets a plain text value.
                If nVarName = "BannerMessages" Then
                    nElement.Add(VarValues(i))
                Else
                    nElement.Value = VarValues(i)
                End If
                loadSettingsFile.Root.Add(nElement)
                mustSave = True
            End If
        Next
        If mustSave Then loadSettingsFile.Save(SettingsFile)
    End Sub

    ''' <summary>
    ''' Returns True only when the stored start name matches a destination in Groups. The match
    ''' ignores case through ToLower and takes the first hit. On success it sets the start
    ''' destination and builds its coordinates as "x,y", for example x 120 and y 45 give "120,45".
    ''' </summary>
    Public Function IsKioskSettingSet() As Boolean
        Dim SettingsFile As String = appDataFolder & "\settings.xml"
        Dim XmlNS As XNamespace = XNamespace.Get("")
        Dim el_StartDest As XName = XmlNS.GetName("StartDestName")

        Dim loadSettingsFile As New XDocument
        loadSettingsFile = XDocument.Load(SettingsFile)
        If String.IsNullOrEmpty(loadSettingsFile.Root.Elements(el_StartDest).Value) Then
            Return False
        Else
            StartingDestName = loadSettingsFile.Root.Elements(el_StartDest).Value
            Dim DestCount = (From gr In Groups From di In gr.Dests Where di.name.ToLower = StartingDestName.ToLower).Count
            If DestCount > 0 Then
                StartingDest = (From gr In Groups From di In gr.Dests Where di.name.ToLower = StartingDestName.ToLower Select di).First
                StartingDestCoords = StartingDest.x & "," & StartingDest.y
                Return True
            Else
                Return False
            End If
        End If
    End Function
    ''' <summary>
    ''' Loads the stored project key into ProjectUniqueId and validates it by asking the API for the
    ''' project's name. An empty name shows an error and returns False. A valid key sets the
    ''' crash-report key, the project name and the window's project name.
    ''' </summary>
    Public Function IsProjectKeySettingSet() As Boolean
        Dim SettingsFile As String = appDataFolder & "\settings.xml"
        Dim XmlNS As XNamespace = XNamespace.Get("")
        Dim el_ProjectKey As XName = XmlNS.GetName("ProjectKey")

        Dim loadSettingsFile As New XDocument
        loadSettingsFile = XDocument.Load(SettingsFile)
        If String.IsNullOrEmpty(loadSettingsFile.Root.Elements(el_ProjectKey).Value) Then
            Return False
        Else

            ProjectUniqueId = loadSettingsFile.Root.Elements(el_ProjectKey).Value

            ' Runs before the name check, so the first usage report goes out even when the key
            ' later proves invalid.
            SendInitialUsageReport()
            Dim ProjectName As String = ApiHelper.Api.GetProjectNameFromUniqueID(ProjectUniqueId)
            If String.IsNullOrEmpty(ProjectName) Then
                Xceed.Wpf.Toolkit.MessageBox.Show("Invalid Project Key Loaded From Settings.", "Validate Project Key Failed", MessageBoxButton.OK, MessageBoxImage.Error)
                Return False
            Else
                CrashReporting.CrashReporter.SetProjectKey(ProjectUniqueId)
                ApiVars.ProjectName = ProjectName
                ActiveWindowInstance.SetProjectName(ProjectName)

                Return True
            End If
        End If


    End Function

    ''' <summary>
    ''' Asks the window to show its kiosk selector. The chosen destination, or Nothing if none is
    ''' chosen, is delivered to KioskCallBack.
    ''' </summary>
    Public Sub setKiosk()
        Dim callBack As New Action(Of DestinationInfo)(AddressOf KioskCallBack)
        ActiveWindowInstance.ShowKioskSelector(callBack)
    End Sub
    ''' <summary>
    ''' With no destination selected, it warns the user and closes the main window. Otherwise it
    ''' sets the start destination in memory, saves its name to settings, and shows the start floor.
    ''' </summary>
    Private Sub KioskCallBack(di As DestinationInfo)
        Dim XmlNS As XNamespace = XNamespace.Get("")
        Dim el_StartDest As XName = XmlNS.GetName("StartDestName")
        If IsNothing(di) Then
            Xceed.Wpf.Toolkit.MessageBox.Show("The Kiosk Location Name is not set." & vbNewLine + vbNewLine + "This application will now close", "Application Error", MessageBoxButton.OK, MessageBoxImage.Error)
            ' exit application use message box to stop further action
            ActiveWindowInstance.Close()
            Exit Sub
        End If
        StartingDestName = di.name
        StartingDest = di
        StartingDestCoords = di.x & "," & di.y

        Dim SettingsFile As String = appDataFolder & "\settings.xml"
        Dim loadSettingsFile As New XDocument
        loadSettingsFile = XDocument.Load(SettingsFile)
        loadSettingsFile.Root.Elements(el_StartDest).Value = di.name
        loadSettingsFile.Save(SettingsFile)

        ActiveWindowInstance.GraphPanel1.ShowStartFloor()

    End Sub

    ''' <summary>
    ''' Only the exact, case-sensitive value "Kiosk" selects full screen. Any other value, including
    ''' the default "Test", opens the window in windowed mode.
    ''' </summary>
    Public Sub CheckForAndApplyWindowState()
        ' WindowState
        Dim XmlNS As XNamespace = XNamespace.Get("")
        Dim el_WindowState As XName = XmlNS.GetName("WindowState")

        Dim SettingsFile As String = appDataFolder & "\settings.xml"
        Dim loadSettingsFile As New XDocument
        loadSettingsFile = XDocument.Load(SettingsFile)
        If loadSettingsFile.Root.Elements(el_WindowState).Value = "Kiosk" Then
            ActiveWindowInstance.ShowFullScreen()
        Else
            ActiveWindowInstance.ShowWindowed()
        End If

    End Sub
#End Region


    ''' <summary>
    ''' Checks the shape of the text only: after trimming, its length must be a multiple of 4 and it
    ''' may contain only Base64 letters, digits, + and /, with at most two = at the end. For
    ''' example, "QUI=" passes and "QUJ" fails on length. A Nothing argument throws on Trim.
    ''' </summary>
    Public Function IsBase64String(s As String) As Boolean
        s = s.Trim()
        Return (s.Length Mod 4 = 0) AndAlso Regex.IsMatch(s, "^[a-zA-Z0-9\+/]*={0,2}$", RegexOptions.None)
    End Function


    ''' <summary>
    ''' Set for the whole time a DoEvents call is pumping messages, and cleared by the
    ''' Background-priority action that call queues.
    ''' </summary>
    Private IsDoingEvents As Boolean = False

    ''' <summary>
    ''' Single-argument delegate used to pass the update URL through Dispatcher.BeginInvoke to
    ''' OpenDownloader.
    ''' </summary>
    Public Delegate Sub OneVarDelegate(obj As Object)

End Module
