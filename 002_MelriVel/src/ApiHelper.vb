' Handles the three asynchronous completions of one shared SOAP client: grouped destinations,
' floor map image URLs and route paths. Each handler turns its result into shared collections in
' GlobalVars and ApiVars and updates the active window. The destination result is parsed from JSON
' into named, filtered and sorted groups, then merged into an "All Destinations" group that fills
' the destination lists and picks the starting point. The map image result creates bitmaps that
' download in the background; their completion and failure handlers share a counter so that
' offsets and start info are refreshed once, after the last floor. Errors from the destination and
' map calls share LastApiErrorMessage so that a repeated failure does not show its dialog again.
Imports Newtonsoft.Json.Linq
Imports Newtonsoft.Json
Imports MelriVel.GlobalVars
Imports MelriVel.WayfindingApi
Imports System.Windows
Imports System.Windows.Media
Imports System.Windows.Media.Imaging
Imports MessageBox = Xceed.Wpf.Toolkit.MessageBox

Public Class ApiHelper
    ''' <summary>
    ''' WithEvents is what lets the Handles clauses below bind to this single shared client, which
    ''' is built from the endpoint configuration named "WebsiteApiSoap".
    ''' </summary>
    Public Shared WithEvents Api As New WebsiteApiSoapClient("WebsiteApiSoap")
    Public Shared AuthHeader As New AuthHeader With {.isKiosk = True, .LimitToAccessibleRoutes = False}
    ''' <summary>
    ''' Counts the map images that have finished, with failures that are not retried counted too. It
    ''' is reset to 0 each time a new URL list arrives and is compared against MapImages.Count.
    ''' </summary>
    Shared MapImageDownloadFinishedCount As Integer = 0
    ''' <summary>
    ''' Text of the last error dialog from the destination or map call, after cleanup. An empty
    ''' value means nothing is suppressed.
    ''' </summary>
    Shared LastApiErrorMessage As String = ""
    ''' <summary>
    ''' Path nodes from the last successful GetPath. It stays Nothing until one succeeds, and a
    ''' failed call leaves the earlier value in place.
    ''' </summary>
    Public Shared PrevPathPoints As List(Of String) = Nothing

    ''' <summary>
    ''' Rebuilds every destination collection in a fixed order: parse "Groups", then "Other", stop
    ''' if nothing was found, add "All Destinations", drop "NoGroupOrDepartment", split out the
    ''' starting point, and finally bind the window. On failure it reports the error instead and
    ''' leaves the old collections untouched.
    ''' </summary>
    Private Shared Sub Api_GetGroupedDestinationsAndPoiCompleted(sender As Object, e As GetGroupedDestinationsAndPoiCompletedEventArgs) Handles Api.GetGroupedDestinationsAndPoiCompleted
        ' Loading has ended, whether it worked or not.
        GlobalVars.ActiveWindowInstance.HideBusy()
        If (IsNothing(e.Error)) Then
            ' A load that works lets the next failure be shown again.
            LastApiErrorMessage = ""
            ' The collections are cleared only on success, so a reload replaces the earlier data
            ' instead of adding to it.
            GlobalVars.Destinations_Full.Clear()
            GlobalVars.Destinations.Clear()
            ApiVars.Groups.Clear()

            ' The JSON root must contain Destinations.Groups and Destinations.Other as objects.
            ' Each property name becomes a group name, and each value is an array of
            ' DestinationInfo.
            Dim joRoot As JObject = JsonConvert.DeserializeObject(e.Result)
            Dim jo As JObject = joRoot("Destinations")("Groups")

            Dim jps As JEnumerable(Of JToken)
            Dim jp As JProperty
            Dim tgName As String
            Dim tgList As List(Of DestinationInfo)

            jps = jo.Children
            For Each jpi As JToken In jps
                ' Every child of a JObject is a JProperty, so this cast gives access to the Name
                ' and Value pair.
                jp = jpi
                tgName = jp.Name
                tgList = JsonConvert.DeserializeObject(Of List(Of DestinationInfo))(jp.Value.ToString)

                ' A group whose array deserializes to Nothing or is empty is skipped, so no empty
                ' group is ever added.
                If Not IsNothing(tgList) AndAlso
                    tgList.Count > 0 Then

                    tgList.ForEach(Sub(di As DestinationInfo)
                                       ' A blank name takes the category. For example, name "  "
                                       ' with Category "Cafe" becomes "Cafe".
                                       di.name = IIf(di.name.Trim.Length = 0 AndAlso di.Category.Trim.Length > 0, di.Category, di.name)
                                   End Sub)
                    ' Entries whose name is still Nothing or "" get a coordinate label from
                    ' SetDestName. A name made only of spaces is not caught there, and the Where
                    ' below removes it.
                    tgList.ForEach(AddressOf SetDestName)
                    tgList = (From dest In tgList
                              Where dest.name.Trim.Length > 0
                              Select dest).ToList
                    ' Sorts by name, then by Description, then by Category to break ties.
                    tgList = (From dest In tgList
                              Order By dest.name).ThenBy(Function(dest)
                                                             Return dest.Description
                                                         End Function).ThenBy(Function(dest)
                                                                                  Return dest.Category
                                                                              End Function).ToList
                    ApiVars.Groups.Add(New DestinationGroup(tgName, tgList))
                End If
            Next

            ' The "Other" section goes through exactly the same steps, and its property names also
            ' become groups.
            jo = joRoot("Destinations")("Other")

            jps = jo.Children
            For Each jpi As JToken In jps
                jp = jpi
                tgName = jp.Name
                tgList = JsonConvert.DeserializeObject(Of List(Of DestinationInfo))(jp.Value.ToString)

                If Not IsNothing(tgList) AndAlso
                    tgList.Count > 0 Then

                    tgList.ForEach(Sub(di As DestinationInfo)
                                       di.name = IIf(di.name.Trim.Length = 0 AndAlso di.Category.Trim.Length > 0, di.Category, di.name)
                                   End Sub)
                    tgList.ForEach(AddressOf SetDestName)
                    tgList = (From dest In tgList
                              Where dest.name.Trim.Length > 0
                              Select dest).ToList
                    tgList = (From dest In tgList
                              Order By dest.name).ThenBy(Function(dest)
                                                             Return dest.Description
                                                         End Function).ThenBy(Function(dest)
                                                                                  Return dest.Category
                                                                              End Function).ToList
                    ApiVars.Groups.Add(New DestinationGroup(tgName, tgList))
                End If
            Next

            ' If no group has any destination, the handler returns early, before "All
            ' Destinations" is added and before Destinations is filled. Those collections stay
            ' empty after the clear above.
            If ApiVars.Groups.SelectMany(Function(dg) dg.Dests).Count = 0 Then
                MessageBox.Show("No destinations were found for this project." & New String(vbCr, 2) &
                                "Please Select A Different Project.",
                                "Get Destinations Error", , MessageBoxImage.Error)

                GlobalVars.ActiveWindowInstance.ForceChangeProject()
                GlobalVars.ActiveWindowInstance.SetRotatingBanners()

                Return
            End If
            ' tgList is reused as the flat list of every group's entries, re-sorted. A destination
            ' listed in two groups appears twice here.
            tgList = ApiVars.Groups.SelectMany(Function(dg) dg.Dests).ToList
            tgList = (From dest In tgList
                      Order By dest.name).ThenBy(Function(dest)
                                                     Return dest.Description
                                                 End Function).ThenBy(Function(dest)
                                                                          Return dest.Category
                                                                      End Function).ToList
            ' Added last, so "All Destinations" follows every server group in icDestGroups.
            ApiVars.Groups.Add(New DestinationGroup("All Destinations", tgList))

            ' "NoGroupOrDepartment" is removed only from the group list. Because the flat list was
            ' built first, its entries remain in "All Destinations" and in Destinations.
            Dim noGroup = (From dg In ApiVars.Groups
                           Where dg.Name = "NoGroupOrDepartment").FirstOrDefault
            If Not IsNothing(noGroup) Then
                ApiVars.Groups.Remove(noGroup)
            End If

            ' Any entry whose name contains StartingDestName, ignoring case, becomes the starting
            ' point and stays out of Destinations. If several match, the last one wins. The
            ' coordinates are stored as "x,y", e.g. "120,45". With no StartingDestName every entry
            ' goes into Destinations.
            If Not String.IsNullOrEmpty(ApiVars.StartingDestName) Then
                For i = 0 To tgList.Count - 1
                    If tgList(i).name.ToLower.Contains(ApiVars.StartingDestName.ToLower) Then
                        ApiVars.StartingDest = tgList(i)
                        ApiVars.StartingDestCoords = tgList(i).x & "," & tgList(i).y
                    Else
                        GlobalVars.Destinations_Full.Add(tgList(i))
                        GlobalVars.Destinations.Add(tgList(i))
                    End If
                Next
            Else
                GlobalVars.Destinations_Full.AddRange(tgList)
                tgList.ForEach(AddressOf GlobalVars.Destinations.Add)
            End If

            ' Shows the group names and hides the per-group destination list, so the user picks a
            ' group first.
            ActiveWindowInstance.icDestGroups.ItemsSource = (From dg In ApiVars.Groups
                                                             Select dg.Name).ToArray
            ActiveWindowInstance.dockDestList.Visibility = Visibility.Collapsed
            ActiveWindowInstance.svDestGroups.Visibility = Visibility.Visible

            ActiveWindowInstance.InitDestListPaging()
            ActiveWindowInstance.GraphPanel1.showStartInfo(False)
            ' lbKiosks receives the entries marked isDestination from the full flat list, which
            ' includes the starting destination.
            ActiveWindowInstance.lbKiosks.ItemsSource = (From dest In tgList
                                                         Where dest.isDestination = True).ToList

            ActiveWindowInstance.SetRotatingBanners()

            ' setKiosk runs only while the kiosk setting is not yet set.
            If GlobalVars.IsKioskSettingSet = False Then GlobalVars.setKiosk()
        Else
            ' LastApiErrorMessage is shared with the map image handler. A message that contains
            ' the last reported text is dropped until a load works, so a project that keeps failing
            ' shows one dialog instead of one per call.
            If LastApiErrorMessage.Length > 0 AndAlso e.Error.Message.Contains(LastApiErrorMessage) Then
                Exit Sub
            End If

            ' This check ignores case, while the "project is not active" check below is
            ' case-sensitive.
            If e.Error.Message.ToLower.Contains("failed to load project data") Then
                LastApiErrorMessage = "failed to load project data"
                MessageBox.Show("No destinations were found for this project." & New String(vbCr, 2) &
                                               "Please Select A Different Project.",
                                               "Get Destinations Error", , System.Windows.MessageBoxImage.Error)
                GlobalVars.ActiveWindowInstance.ForceChangeProject()
            ElseIf e.Error.Message.Contains("project is not active") Then
                ' Removes the SOAP wrapper prefix, then cuts the text just before the server
                ' stack-trace marker. The test is "> 0", so a marker at position 0 is left uncut.
                ' The "- 1" also drops the character right before the marker.
                Dim errorText As String = e.Error.Message.Replace("System.Web.Services.Protocols.SoapException: Server was unable to process request. ---> System.Exception: ", "")
                If errorText.IndexOf("at MidetorAPI.WebsiteApi") > 0 Then errorText = errorText.Substring(0, errorText.IndexOf("at MidetorAPI.WebsiteApi") - 1).Trim
                ' Later messages that contain this text are dropped until a destination load
                ' succeeds.
                LastApiErrorMessage = errorText

                MessageBox.Show("ERROR.  This project is not active." & New String(vbCr, 2) &
                                "Please log into your account at http://www.synoria.com for further details.",
                                "Get Destinations Error", , System.Windows.MessageBoxImage.Error)
                GlobalVars.ActiveWindowInstance.ForceChangeProject()
            Else
                Dim errorText As String = e.Error.Message.Replace("System.Web.Services.Protocols.SoapException: Server was unable to process request. ---> System.Exception: ", "")
                If errorText.IndexOf("at MidetorAPI.WebsiteApi") > 0 Then errorText = errorText.Substring(0, errorText.IndexOf("at MidetorAPI.WebsiteApi") - 1).Trim
                LastApiErrorMessage = errorText

                MessageBox.Show(errorText,
                                "Get Destinations Error", , System.Windows.MessageBoxImage.Error)
            End If

            ' Banners are reset after every error that gets reported. A suppressed error returns
            ' earlier and skips this step.
            GlobalVars.ActiveWindowInstance.SetRotatingBanners()
        End If
    End Sub

    ''' <summary>
    ''' Only a name that is Nothing or "" is replaced. For example, x=10 and y=20 give "WayPoint
    ''' {10,20}". Whitespace names are left for the caller to filter out.
    ''' </summary>
    Private Shared Sub SetDestName(di As DestinationInfo)
        If String.IsNullOrEmpty(di.name) Then
            di.name = "WayPoint {" & di.x & "," & di.y & "}"
        End If
    End Sub

    ''' <summary>
    ''' Replaces MapImages with the new list, sorted by FloorNumber descending so the highest floor
    ''' comes first. It then resets the finished counter before any download handler can fire for
    ''' the new set.
    ''' </summary>
    Private Shared Sub Api_GetMapImageUrlsCompleted(sender As Object, e As GetMapImageUrlsCompletedEventArgs) Handles Api.GetMapImageUrlsCompleted
        If IsNothing(e.Error) Then
            MapImages = JsonConvert.DeserializeObject(Of List(Of MapImage))(e.Result)
            MapImages = (From mi In MapImages
                         Order By mi.FloorNumber Descending).ToList()
            MapImageDownloadFinishedCount = 0

            Dim imgs = New List(Of BitmapSource)
            For Each mi In MapImages
                ' mi.Url is appended to the scheme, host and port of the SOAP endpoint, so it must
                ' be a path that starts with "/".
                Dim bmi = New BitmapImage(New Uri(Api.Endpoint.Address.Uri.GetLeftPart(UriPartial.Authority) & mi.Url))

                ' The bitmap is kept on its MapImage and also placed in imgs, so both refer to the
                ' same object.
                mi.bitImg = bmi
                AddHandler bmi.DownloadCompleted, AddressOf BitmapImage_DownloadCompleted
                AddHandler bmi.DownloadFailed, AddressOf BitmapImage_DownloadFailed

                imgs.Add(bmi)
            Next

            ' The array order matches MapImages, which means the highest floor comes first.
            GlobalVars.ActiveWindowInstance.GraphPanel1.MapImages = imgs.ToArray
        Else
            ' Uses the same suppression rule and shared text as the destination handler. Unlike
            ' that handler, it has no "failed to load project data" branch and does not reset
            ' banners.
            If LastApiErrorMessage.Length > 0 AndAlso e.Error.Message.Contains(LastApiErrorMessage) Then
                Exit Sub
            End If

            If e.Error.Message.Contains("project is not active") Then
                Dim errorText As String = e.Error.Message.Replace("System.Web.Services.Protocols.SoapException: Server was unable to process request. ---> System.Exception: ", "")
                If errorText.IndexOf("at MidetorAPI.WebsiteApi") > 0 Then errorText = errorText.Substring(0, errorText.IndexOf("at MidetorAPI.WebsiteApi") - 1).Trim
                LastApiErrorMessage = errorText

                MessageBox.Show("ERROR.  This project is not active." & New String(vbCr, 2) &
                                "Please log into your account at http://www.synoria.com for further details.",
                                "Get Map Images Error", , System.Windows.MessageBoxImage.Error)
                GlobalVars.ActiveWindowInstance.ForceChangeProject()
            Else
                Dim errorText As String = e.Error.Message.Replace("System.Web.Services.Protocols.SoapException: Server was unable to process request. ---> System.Exception: ", "")
                If errorText.IndexOf("at MidetorAPI.WebsiteApi") > 0 Then errorText = errorText.Substring(0, errorText.IndexOf("at MidetorAPI.WebsiteApi") - 1).Trim
                LastApiErrorMessage = errorText

                MessageBox.Show(errorText,
                                "Get Map Images Error", , System.Windows.MessageBoxImage.Error)
            End If

        End If
    End Sub

    ''' <summary>
    ''' The result is an array of mixed items. String arrays are skipped. Each Directions text is
    ''' split on ";" into numbered lines, except for floor arrival and departure notices.
    ''' FloorPathInfo nodes are appended in order, which builds one continuous path across floors.
    ''' </summary>
    Private Shared Sub Api_GetPathCompleted(sender As Object, e As GetPathCompletedEventArgs) Handles Api.GetPathCompleted
        If IsNothing(e.Error) Then
            GlobalVars.ActiveWindowInstance.DirectionsLoaded()

            Dim pts = New List(Of String)
            Dim directionLines = New List(Of String)
            With e.Result
                For i = 0 To .Length - 1
                    If TypeOf (.GetValue(i)) Is String() Then
                        Continue For
                    ElseIf TypeOf (.GetValue(i)) Is Directions Then
                        ' Floor-transition texts are left out entirely, so they take no step
                        ' number.
                        If Not .GetValue(i).Text.StartsWith("Arrive at floor") AndAlso
                            Not .GetValue(i).Text.StartsWith("Departing floor") Then

                            Dim steps As String() = .GetValue(i).Text.Split(";")
                            For y = 0 To steps.Length - 1
                                ' Numbering follows directionLines.Count, so it continues across
                                ' Directions items. Numbers 1–9 get three spaces and 10 or more get
                                ' two, so the text lines up, e.g. "9)   Turn left" and "10)  Exit".
                                Dim stepLabel = (directionLines.Count + 1).ToString
                                If stepLabel.Length = 1 Then
                                    stepLabel = stepLabel & ")   "
                                Else
                                    stepLabel = stepLabel & ")  "
                                End If

                                directionLines.Add(stepLabel & steps(y))
                            Next
                        End If
                    ElseIf TypeOf (.GetValue(i)) Is FloorPathInfo Then
                        Dim pathNodes As String() = .GetValue(i).PathNodes
                        For p = 0 To pathNodes.Length - 1
                            pts.Add(pathNodes(p))
                        Next
                    End If
                Next
            End With

            ' The list replaces the previous path only on success.
            PrevPathPoints = pts

            ActiveWindowInstance.ListBox_Directions.ItemsSource = directionLines
            ' DirectionsPanel is made visible here only for the portrait window.
            If TypeOf (GlobalVars.ActiveWindowInstance) Is PortraitWindow Then
                ActiveWindowInstance.DirectionsPanel.Visibility = Visibility.Visible
            End If
            GlobalVars.ActiveWindowInstance.GraphPanel1.ShowPath(pts.ToArray)

            GlobalVars.ActiveWindowInstance.HideBusy()
        Else
            ' The busy indicator is hidden before any dialog appears.
            GlobalVars.ActiveWindowInstance.HideBusy()

            ' "path not found" is matched ignoring case and shown as a plain MsgBox. Path errors
            ' never use LastApiErrorMessage, so they are never suppressed.
            If e.Error.Message.ToLower.Contains("path not found") Then
                MsgBox("Path Not Found!")
            Else
                Dim errorText As String = e.Error.Message.Replace("System.Web.Services.Protocols.SoapException: Server was unable to process request. ---> System.Exception: ", "")
                ' Same cleanup as the other handlers, but it cuts at the GetPath-specific
                ' stack-trace marker.
                If errorText.IndexOf("at MidetorAPI.WebsiteApi.GetPath(") > 0 Then errorText = errorText.Substring(0, errorText.IndexOf("at MidetorAPI.WebsiteApi.GetPath(") - 1).Trim
                MessageBox.Show(errorText,
                "GetPath Error", , System.Windows.MessageBoxImage.Error)
            End If

            ' Even after a failure, the end marker is placed at the ending destination, with its y
            ' shifted by its floor's offset. For example, y=50 with an offset of 1200 gives
            ' y=1250. FloorYOffsets must contain that floor, because First requires a match.
            GlobalVars.ActiveWindowInstance.GraphPanel1.showEndInfo(ApiVars.EndingDest.x & "," &
                                                                    (ApiVars.EndingDest.y + (From fo In GlobalVars.FloorYOffsets
                                                                                            Where fo.FloorNumber = ApiVars.EndingDest.FloorNumber).First.offset))
        End If
    End Sub

    ''' <summary>
    ''' The start info is refreshed only once the completed count, failed images included, reaches
    ''' the number of map images, so offsets are computed after every floor image has finished.
    ''' </summary>
    Private Shared Sub BitmapImage_DownloadCompleted(sender As Object, e As EventArgs)
        MapImageDownloadFinishedCount += 1
        ' With three floor images, the third event (completed or counted failure) triggers
        ' GetOffsetsList and the start info refresh. Using ">=" keeps later events above the
        ' threshold.
        If MapImageDownloadFinishedCount >= MapImages.Count Then
            GlobalVars.GetOffsetsList()
            GlobalVars.ActiveWindowInstance.GraphPanel1.showStartInfo(False)
        End If
    End Sub
    ''' <summary>
    ''' A failed image whose address holds the first host is pointed at the second host by replacing
    ''' UriSource. Other failures count as finished downloads.
    ''' </summary>
    Private Shared Sub BitmapImage_DownloadFailed(sender As Object, e As ExceptionEventArgs)
        Dim bitmap = DirectCast(sender, BitmapImage)
        ' A retried image is counted only when it later completes or fails. Its new address no
        ' longer contains the first host, so a second failure is counted as finished.
        If bitmap.UriSource.ToString.Contains("synoria.net") Then
            bitmap.UriSource = New Uri(bitmap.UriSource.ToString.Replace("synoria.net", "talrotia.com"))
        Else
            BitmapImage_DownloadCompleted(sender, e)
        End If

    End Sub
End Class
