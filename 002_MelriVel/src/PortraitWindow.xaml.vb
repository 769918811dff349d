' Runs a portrait kiosk screen where a visitor browses destination groups, narrows them with an
' on-screen keyboard search, pages through six results at a time and picks one to have a route
' drawn on a map panel. Loading starts on a background connection test, and its completion
' triggers the asynchronous fetches of grouped destinations and map images. The search text, the
' group choice and paging all write into the shared GlobalVars.Destinations collection, which a
' filtered CollectionViewSource shows one page at a time. Dispatcher timers rotate banner headers,
' detect three-tap exit gestures, return the screen to its start after a minute idle, and reload
' the project after longer inactivity.
Imports System.ComponentModel
Imports System.Windows.Threading
Imports System.Windows.Media.Imaging
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Data
Imports System.Windows.Input
Imports System.Windows.Media

Class PortraitWindow
    Public Shared Property Instance As PortraitWindow
    ''' <summary>
    ''' Declared WithEvents, so each time a new BackgroundWorker is assigned here, the Handles
    ''' clauses below move to that new instance. Every load path relies on this by creating a fresh
    ''' worker before calling RunWorkerAsync.
    ''' </summary>
    Private WithEvents bwGetDests As BackgroundWorker

    Private Shared Function InlineAssignHelper(Of T)(ByRef target As T, value As T) As T
        target = value
        Return value
    End Function

    ''' <summary>
    ''' Runs off the UI thread, so only the connection test is done here. The data requests wait for
    ''' RunWorkerCompleted.
    ''' </summary>
    Private Sub bwGetDests_DoWork(sender As Object, e As System.ComponentModel.DoWorkEventArgs) Handles bwGetDests.DoWork
        ApiHelper.Api.ConnectionTest()
    End Sub

    ''' <summary>
    ''' The worker is created on the UI thread, so BackgroundWorker raises this event back on that
    ''' thread. Only then are the grouped destinations and map image URLs requested.
    ''' </summary>
    Private Sub bwGetDests_RunWorkerCompleted(sender As Object, e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles bwGetDests.RunWorkerCompleted
        ApiHelper.Api.GetGroupedDestinationsAndPoiAsync(ApiVars.ProjectUniqueId, "0", True)
        ApiHelper.Api.GetMapImageUrlsAsync(ApiVars.ProjectUniqueId)
    End Sub

    ''' <summary>
    ''' Reloads from scratch: empties search, lists and directions, swaps in a fresh GraphPanel,
    ''' then starts the same connection-test worker used at window load. Calls from other threads
    ''' are marshalled synchronously through Dispatcher.Invoke and rerun here on the UI thread.
    ''' </summary>
    Public Sub ReloadProject()
        If Me.Dispatcher.CheckAccess Then
            ShowBusy("LoadingcrlfPlease Wait")
            txtSearch.Clear()
            ListBox_Directions.ItemsSource = Nothing

            GlobalVars.Destinations_Full.Clear()
            GlobalVars.Destinations.Clear()
            ' Refreshes the paged view now that the lists are empty, so no stale rows remain while
            ' the reload runs.
            UpdateCurrentPage()

            GlobalVars.tmpOffsets = GlobalVars.FloorYOffsets

            ' The container's content is cleared before the new panel is set, so the old
            ' GraphPanel is detached and all later zoom and path calls reach the new instance.
            GraphPanelContainer.Content = Nothing
            GraphPanel1 = New GraphPanel
            GraphPanel1.Background = Brushes.White
            GraphPanelContainer.Content = GraphPanel1

            bwGetDests = New BackgroundWorker
            bwGetDests.RunWorkerAsync()
        Else
            Me.Dispatcher.Invoke(New Action(Sub() ReloadProject()))
        End If
    End Sub

    ''' <summary>
    ''' Enabled from construction. Any mouse or touch press restarts it, so it only ticks after a
    ''' full minute without input.
    ''' </summary>
    Private WithEvents tmrIdle As New DispatcherTimer With {.Interval = TimeSpan.FromMinutes(1), .IsEnabled = True}
    ''' <summary>
    ''' Not enabled here. tmrIdle_Tick starts it and any press stops it, so it only runs while the
    ''' screen sits in its reset state.
    ''' </summary>
    Private WithEvents tmrRefresh As New DispatcherTimer With {.Interval = TimeSpan.FromMinutes(5)}
    Private WithEvents tmrUpdateCheck As New DispatcherTimer With {.Interval = TimeSpan.FromHours(1), .IsEnabled = True}
    Private LastUserActivity As DateTime = Now

    Private BannerLines As New List(Of String)
    ''' <summary>
    ''' Page size used by every paging calculation and by the arrow-key logic that decides when to
    ''' move to another page.
    ''' </summary>
    Private itemPerPage As Integer = 6
    Private view As CollectionViewSource
    Private SelectNext As String = ""

    Private _currentPageIndex As Integer = 0
    Private _totalPage As Integer = 0

    ''' <summary>
    ''' Zero-based page number. The setter rewrites the indicator as one-based, so index 2 of 3
    ''' pages reads "Page 3 of 3".
    ''' </summary>
    Private Property currentPageIndex As Integer
        Get
            Return _currentPageIndex
        End Get
        Set(value As Integer)
            _currentPageIndex = value
            txtPageIndicator.Text = "Page " & (value + 1) & " of " & totalPage
        End Set
    End Property

    ''' <summary>
    ''' Number of pages, kept in step with the destination count by the paging routines. Its setter
    ''' also refreshes the indicator text.
    ''' </summary>
    Private Property totalPage As Integer
        Get
            Return _totalPage
        End Get
        Set(value As Integer)
            _totalPage = value
            txtPageIndicator.Text = "Page " & (currentPageIndex + 1) & " of " & value
        End Set
    End Property

    ''' <summary>
    ''' Guards the one-time creation of the CollectionViewSource in InitDestListPaging.
    ''' </summary>
    Private HasAlreadyInited As Boolean = False
    Private lastIdxOnPage As Integer = -1

    Private isBtnDwnUpPressed As Boolean = False

    ''' <summary>
    ''' Position in HeadersList of the banner header currently shown. SetRotatingBanners resets it
    ''' to 0, and BannerTimer_Tick advances it.
    ''' </summary>
    Private headerIdx As Integer = 1

    Private HasHeaderRotated As Boolean = False
    ''' <summary>
    ''' False from the moment a banner tick starts a transition until TransitionEnded runs. While it
    ''' is false, ticks are skipped and banner rebuilds are deferred.
    ''' </summary>
    Private hasLastTransitionEnded As Boolean = True

    Private WithEvents BannerTimer As New DispatcherTimer

    Private WithEvents bwTrans As BackgroundWorker
    Private HeadersList As New List(Of HeaderControl)
    Private IsWaitingToReloadBanners As Boolean = False

    Private WithEvents tmrClose As New DispatcherTimer
    Private CloseTapCount As Integer = 0

#Region "core"

    Public Sub New()
        InitializeComponent()
        txtPageIndicator.Text = ""
        GlobalVars.ActiveWindowInstance = Me
    End Sub

    ''' <summary>
    ''' Stops the banner and the idle, refresh and update timers so none of them fire against a
    ''' closing window.
    ''' </summary>
    Private Sub PortraitWindow_Closing(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles Me.Closing
        StopBannerTimer()
        StopAllTimers()
    End Sub

#End Region

#Region "load and init"
    ''' <summary>
    ''' Startup order matters: an update check can end loading at once, and a missing project key
    ''' shows the key dialog instead. In that case loading resumes from cwExitPass_Closed once the
    ''' dialog is accepted.
    ''' </summary>
    Private Sub PortraitWindow_Loaded(sender As Object, e As System.Windows.RoutedEventArgs) Handles Me.Loaded
        Me.ListView_Dests.Items.Clear()
        Me.lbKiosks.Items.Clear()
        If GlobalVars.CheckForUpdates() Then
            Return
        End If

        GlobalVars.DoEvents()
        GlobalVars.CheckForAndApplyWindowState()
        GlobalVars.DoEvents()

        ' Every child of osk is treated as a container whose children are all OSK_Button, and each
        ' button's Clicked event is routed to OSK_Button_Clicked.
        For Each child In osk.Children
            For Each btn As OSK_Button In child.Children
                AddHandler btn.Clicked, AddressOf OSK_Button_Clicked
            Next
        Next

        If GlobalVars.IsProjectKeySettingSet() = False Then
            Me.MenuControl1.doShowProjKey = True
            Me.cwExitPass.FocusedElement = Me.MenuControl1.txtProjChange
            Me.cwExitPass.Show()
            Return
        End If

        ShowBusy("LoadingcrlfPlease Wait")

        bwGetDests = New BackgroundWorker
        bwGetDests.RunWorkerAsync()

        StartBannerTimer()
    End Sub
    ''' <summary>
    ''' Clears the starting point and opens the menu dialog in a mode where a new project key is
    ''' required. cwExitPass_Closed decides whether to reload or to close the window.
    ''' </summary>
    Public Sub ForceChangeProject()
        ApiVars.StartingDest = Nothing
        Me.MenuControl1.doShowProjKey = True
        Me.MenuControl1.doRequireProjKeyChange = True
        Me.cwExitPass.FocusedElement = Me.MenuControl1.txtProjChange
        Me.cwExitPass.Show()
    End Sub

    Public Sub SetProjectName(ByVal pName As String)
        hc1.BannerText = pName
        hc3.BannerText = pName
        hc5.BannerText = pName
    End Sub
#End Region

#Region "Destination List Paging"
    ''' <summary>
    ''' The first call binds a CollectionViewSource over GlobalVars.Destinations with view_Filter as
    ''' its page filter, and enables the keyboard. Later calls only recompute paging. Nothing
    ''' happens until the list is loaded and the collection exists.
    ''' </summary>
    Public Sub InitDestListPaging()
        If IsNothing(ListView_Dests) OrElse Not ListView_Dests.IsLoaded OrElse IsNothing(GlobalVars.Destinations) Then
            Return
        End If

        If HasAlreadyInited = True Then
            UpdateDestListPaging()
            Return
        End If
        HasAlreadyInited = True

        Dim itemCount As Integer = GlobalVars.Destinations.Count
        view = New CollectionViewSource
        ' Integer division rounded up: 13 items at 6 per page gives 13 \ 6 = 2, plus 1 for the
        ' remainder of 1, so 3 pages. No items gives 0 pages.
        totalPage = itemCount \ itemPerPage
        If itemCount Mod itemPerPage <> 0 Then totalPage += 1
        ' The view holds this exact collection object. That is why search and group selection
        ' clear and refill it rather than assign a new list.
        view.Source = GlobalVars.Destinations
        AddHandler view.Filter, AddressOf view_Filter
        ListView_Dests.DataContext = view
        Me.osk.IsEnabled = True
    End Sub

    ''' <summary>
    ''' Called after every change to the destination list. It recomputes the page count, returns to
    ''' the first page and re-runs the filter.
    ''' </summary>
    Public Sub UpdateDestListPaging()
        Dim itemCount As Integer = GlobalVars.Destinations.Count
        totalPage = itemCount \ itemPerPage
        If itemCount Mod itemPerPage <> 0 Then totalPage += 1
        currentPageIndex = 0
        UpdateCurrentPage()
    End Sub

    ''' <summary>
    ''' Accepts an item only if its position in Destinations falls inside the current page. On page
    ''' 1 with 6 per page, positions 6 through 11 pass. Position comes from IndexOf, so an item
    ''' present twice is judged by its first position.
    ''' </summary>
    Private Sub view_Filter(sender As Object, e As System.Windows.Data.FilterEventArgs)
        Dim idx As Integer
        idx = GlobalVars.Destinations.IndexOf(e.Item)
        If idx >= (itemPerPage * currentPageIndex) AndAlso _
                idx < (itemPerPage * (currentPageIndex + 1)) Then
            e.Accepted = True
            ' The last visible position is either the page's final slot or, on the last page, the
            ' collection's final item. For 13 items, page 3 ends at position 12.
            If idx = ((itemPerPage * (currentPageIndex + 1)) - 1) _
                OrElse (currentPageIndex = (totalPage - 1) AndAlso _
                        idx = GlobalVars.Destinations.Count - 1) Then
                lastIdxOnPage = idx
            End If
            Return
        End If
        e.Accepted = False
        Return
    End Sub

    ''' <summary>
    ''' Wraps from the first page to the last, so the arrows cycle endlessly.
    ''' </summary>
    Private Sub PrevPage()
        If currentPageIndex > 0 Then
            currentPageIndex -= 1
        Else
            currentPageIndex = totalPage - 1
        End If
        UpdateCurrentPage()
    End Sub

    ''' <summary>
    ''' Wraps from the last page back to the first.
    ''' </summary>
    Private Sub NextPage()
        If currentPageIndex < (totalPage - 1) Then
            currentPageIndex += 1
        Else
            currentPageIndex = 0
        End If
        UpdateCurrentPage()
    End Sub

    ''' <summary>
    ''' Refreshing the view re-runs view_Filter for every item against the current page index. This
    ''' is the only point where a page change becomes visible.
    ''' </summary>
    Private Sub UpdateCurrentPage()
        If IsNothing(ListView_Dests) OrElse Not ListView_Dests.IsLoaded _
            OrElse IsNothing(GlobalVars.Destinations) Then
            Return
        End If

        If Not IsNothing(view) Then
            view.View.Refresh()
        End If
    End Sub

    ''' <summary>
    ''' All keys are marked handled, so the ListView's own navigation never runs and arrow keys move
    ''' through the whole list page by page. Down on the sixth row, or on the final item, turns the
    ''' page and selects its first row. Up on the first row turns back a page and selects its last
    ''' row.
    ''' </summary>
    Private Sub ListView_Dests_PreviewKeyDown(sender As Object, e As System.Windows.Input.KeyEventArgs) Handles ListView_Dests.PreviewKeyDown
        Dim currentIndex As Integer
        currentIndex = GlobalVars.Destinations.IndexOf(ListView_Dests.SelectedItem)

        e.Handled = True
        If e.Key = Key.Down Then
            If ListView_Dests.SelectedIndex = (itemPerPage - 1) OrElse _
                (currentPageIndex = (totalPage - 1) AndAlso _
                  currentIndex = GlobalVars.Destinations.Count - 1) Then
                NextPage()
                ' Lets the refreshed view fill its rows before the new selection index is applied.
                GlobalVars.DoEvents()
                ListView_Dests.SelectedIndex = 0
            Else
                ListView_Dests.SelectedIndex += 1
            End If
        ElseIf e.Key = Key.Up Then
            If ListView_Dests.SelectedIndex = 0 Then
                PrevPage()
                Dim n As Integer = itemPerPage - 1
                ' On a short last page the last row is the remainder minus one. With 13 items, 13
                ' Mod 6 = 1, so row 0 is selected.
                If currentPageIndex = (totalPage - 1) AndAlso (GlobalVars.Destinations.Count Mod itemPerPage) <> 0 Then
                    n = (GlobalVars.Destinations.Count Mod itemPerPage) - 1
                End If
                GlobalVars.DoEvents()
                ListView_Dests.SelectedIndex = n
            Else
                ListView_Dests.SelectedIndex -= 1
            End If
        End If
    End Sub

    ''' <summary>
    ''' Each button grid holds a pair of images, one visible and one collapsed. Flipping every image
    ''' swaps the normal look for the pressed one, and the matching MouseUp flips them back.
    ''' </summary>
    Private Sub btnDown_MouseDown(sender As Object, e As System.Windows.Input.MouseButtonEventArgs) Handles btnDown.MouseDown, btnUp.MouseDown
        isBtnDwnUpPressed = True
        Dim g As Grid = DirectCast(sender, Grid)
        For Each img As Image In g.Children
            img.Visibility = IIf(img.Visibility = Windows.Visibility.Visible, Windows.Visibility.Collapsed, Windows.Visibility.Visible)
        Next
    End Sub

    ''' <summary>
    ''' Restores the normal images, then turns the page. The down grid moves forward and the up grid
    ''' moves back.
    ''' </summary>
    Private Sub btnDown_MouseUp(sender As Object, e As System.Windows.Input.MouseButtonEventArgs) Handles btnDown.MouseUp, btnUp.MouseUp
        isBtnDwnUpPressed = False
        Dim g As Grid = DirectCast(sender, Grid)
        For Each img As Image In g.Children
            img.Visibility = IIf(img.Visibility = Windows.Visibility.Visible, Windows.Visibility.Collapsed, Windows.Visibility.Visible)
        Next
        If sender Is Me.btnDown Then
            NextPage()
        Else
            PrevPage()
        End If
    End Sub
    Private Sub btnDown_MouseLeave(sender As Object, e As System.Windows.Input.MouseEventArgs) Handles btnDown.MouseLeave, btnUp.MouseLeave
        ' The images are flipped back only if a press started here, and only once. Otherwise leaving
        ' would switch them into the pressed look.
        If Not isBtnDwnUpPressed Then Return
        isBtnDwnUpPressed = False
        Dim g As Grid = DirectCast(sender, Grid)
        For Each img As Image In g.Children
            img.Visibility = IIf(img.Visibility = Windows.Visibility.Visible, Windows.Visibility.Collapsed, Windows.Visibility.Visible)
        Next
    End Sub

#End Region

#Region "Soft Keyboard"
    ''' <summary>
    ''' Single-character keys append their text, and named keys act on the search box. Every edit
    ''' raises txtSearch_TextChanged, which refilters and repages the list. The caret is moved to
    ''' the end afterwards so the next character lands there.
    ''' </summary>
    Private Sub OSK_Button_Clicked(sender As OSK_Button)
        If sender.Text.Length = 1 Then
            txtSearch.Text &= sender.Text
        ElseIf sender.Text = "Shift" Then
            ' Goes over the same two-level button layout walked at load, changing the text of
            ' letter keys. Digit keys are left alone.
            For Each child In osk.Children
                For Each btn As OSK_Button In child.Children
                    If btn.Text.Length = 1 AndAlso Not IsNumeric(btn.Text) Then
                        btn.Text = btn.Text.ToLower
                    End If
                Next
            Next
        ElseIf sender.Text = "Bksp" Then
            If txtSearch.Text.Length > 1 Then
                txtSearch.Text = txtSearch.Text.Substring(0, txtSearch.Text.Length - 1)
            Else
                txtSearch.Clear()
            End If
        ElseIf sender.Text = "Space" Then
            txtSearch.Text &= " "
        ElseIf sender.Text = "Enter" Then
        End If

        txtSearch.CaretIndex = txtSearch.Text.Length
    End Sub

    Private Sub btnClearSearch_MouseUp(sender As Object, e As System.Windows.Input.MouseButtonEventArgs) Handles btnClearSearch.MouseUp
        txtSearch.Clear()
    End Sub
#End Region

#Region "destination list"


#Region "actual graph panel stuff"
    Private Sub ZoomButtonsControl1_ZoomIn() Handles ZoomButtonsControl1.ZoomIn
        GraphPanel1.ZoomIn()
    End Sub

    Private Sub ZoomButtonsControl1_ZoomOut() Handles ZoomButtonsControl1.ZoomOut
        GraphPanel1.ZoomOut()
    End Sub

    ''' <summary>
    ''' Acts as a toggle: when the zoom control is in fill mode it returns to the original scale,
    ''' otherwise it fills.
    ''' </summary>
    Private Sub ZoomButtonsControl1_ResetZoom() Handles ZoomButtonsControl1.ResetZoom
        If GraphPanel1.ZoomControl1.Mode = WPFExtensions.Controls.ZoomControlModes.Fill Then
            GraphPanel1.ZoomControl1.ZoomToOriginal()
        Else
            GraphPanel1.ZoomControl1.ZoomToFill()
        End If
    End Sub

#End Region

#Region "destination search"

    ''' <summary>
    ''' An empty search restores the full list. Otherwise a destination matches, ignoring case, if
    ''' its description or name contains the text or its category starts with it. For example "caf"
    ''' matches a name such as "Main Cafe" or a category beginning "Caf". Paging then returns to
    ''' page 1.
    ''' </summary>
    Private Sub txtSearch_TextChanged(sender As Object, e As System.Windows.Controls.TextChangedEventArgs) Handles txtSearch.TextChanged
        If txtSearch.Text.Length = 0 Then
            GlobalVars.Destinations.Clear()
            For i As Integer = 0 To GlobalVars.Destinations_Full.Count - 1
                GlobalVars.Destinations.Add(GlobalVars.Destinations_Full(i))
            Next
        Else
            Dim tempList As List(Of DestinationInfo) = GlobalVars.Destinations_Full.Where(Function(di) _
                                di.Description.ToLower.Contains(txtSearch.Text.ToLower) OrElse _
                                di.name.ToLower.Contains(txtSearch.Text.ToLower) OrElse _
                                di.Category.ToLower.StartsWith(txtSearch.Text.ToLower)).ToList
            GlobalVars.Destinations.Clear()
            For i As Integer = 0 To tempList.Count - 1
                GlobalVars.Destinations.Add(tempList(i))
            Next
        End If

        UpdateDestListPaging()
    End Sub

#End Region

#Region "get path"
    ''' <summary>
    ''' Selecting a destination shows the path layer and makes it the route's end. Its x and y
    ''' become an "x,y" string, so x = 120 and y = 45 give "120,45". A route is requested only if a
    ''' starting kiosk is known; otherwise only the end marker is shown. Clearing the selection
    ''' hides the path.
    ''' </summary>
    Private Sub ListView_Dests_SelectionChanged(sender As Object, e As System.Windows.Controls.SelectionChangedEventArgs) Handles ListView_Dests.SelectionChanged
        ListBox_Directions.ItemsSource = Nothing
        If e.AddedItems.Count = 0 Then
            GraphPanel1.HidePath(True)
        Else
            GraphPanel1.HidePath(False)
        End If

        If e.AddedItems.Count > 0 Then
            ApiVars.EndingDest = CType(e.AddedItems(0), DestinationInfo)

            ' Each selection appends the end name here, so repeated picks add repeated entries.
            ApiVars.GetPathEndDestNames.Add(ApiVars.EndingDest.name)
            Dim endCoord As String = (ApiVars.EndingDest.x & "," & ApiVars.EndingDest.y)

            If Not IsNothing(ApiVars.StartingDest) Then
                ApiHelper.Api.GetPathAsync(ApiHelper.AuthHeader, ApiVars.ProjectUniqueId,
                                           0, ApiVars.StartingDest.FloorNumber, ApiVars.StartingDestCoords, ApiVars.EndingDest.FloorNumber, endCoord, True)
                ShowBusy("ProcessingcrlfPlease Wait")
            Else
                GraphPanel1.showEndInfo(endCoord)
            End If

            'Set path names
            GraphPanel1.txtStartName.Text = ApiVars.StartingDestName
            GraphPanel1.txtEndName.Text = ApiVars.EndingDest.name

        End If
    End Sub
#End Region

#End Region

#Region "show busy"
    ''' <summary>
    ''' Safe to call from any thread because it re-enters itself through the Dispatcher. The text is
    ''' only replaced while the overlay is hidden, so the first caller's message stays on screen
    ''' until HideBusy runs.
    ''' </summary>
    Public Sub ShowBusy(Optional ByVal txt As String = "ProcessingcrlfPlease Wait")
        If Me.Dispatcher.CheckAccess Then
            If Me.ProcessingControl1.Visibility <> Windows.Visibility.Visible Then
                Me.ProcessingControl1._Text = txt
            End If
            Me.ProcessingControl1.Visibility = Windows.Visibility.Visible
            Me.ProcessingControl1._IsSpinning = True
        Else
            Me.Dispatcher.Invoke(New Action(Sub() ShowBusy(txt)))
        End If
    End Sub
    ''' <summary>
    ''' Touches the control directly without a Dispatcher check, so callers must already be on the
    ''' UI thread.
    ''' </summary>
    Public Sub HideBusy()
        Me.ProcessingControl1._IsSpinning = False
        Me.ProcessingControl1.Visibility = Windows.Visibility.Collapsed
    End Sub
#End Region

#Region "banners"
    Private Sub StartBannerTimer()
        BannerTimer.Interval = TimeSpan.FromSeconds(10)
        BannerTimer.Start()
    End Sub
    Private Sub StopBannerTimer()
        BannerTimer.Stop()
    End Sub

    Private Sub TransitionBox_TransitionBeginning(sender As Object, e As Transitionals.Controls.TransitionEventArgs) Handles TransitionBox.TransitionBeginning
    End Sub
    ''' <summary>
    ''' After a banner transition, the outgoing header is returned to InvisibleGrid so a later tick
    ''' can show it again. Then the next tick is allowed, and any banner rebuild deferred by
    ''' SetRotatingBanners is run.
    ''' </summary>
    Private Sub TransitionBox_TransitionEnded(sender As Object, e As Transitionals.Controls.TransitionEventArgs) Handles TransitionBox.TransitionEnded
        If Not HasHeaderRotated Then Return
        ' The header being replaced is the one before headerIdx, wrapping from 0 to the last entry.
        ' It goes back into InvisibleGrid unless it is already there.
        Dim targIdx As Integer = headerIdx - 1
        If targIdx < 0 Then
            targIdx = HeadersList.Count - 1
        End If

        Dim targHead As HeaderControl = HeadersList.Where(Function(hc) hc.Tag = targIdx).First
        If targHead.Parent IsNot InvisibleGrid Then
            InvisibleGrid.Children.Add(targHead)
        End If

        hasLastTransitionEnded = True

        If IsWaitingToReloadBanners Then
            IsWaitingToReloadBanners = False
            SetRotatingBanners()
        End If
    End Sub
    ''' <summary>
    ''' Shows the next header every 10 seconds, wrapping at the end, so with three headers the index
    ''' runs 0, 1, 2, 0. The header is removed from InvisibleGrid before becoming the TransitionBox
    ''' content, because a WPF element can have only one parent. Errors are swallowed so a failed
    ''' tick does not stop the window.
    ''' </summary>
    Private Sub BannerTimer_Tick(sender As Object, e As System.EventArgs) Handles BannerTimer.Tick
        Try
            If Not hasLastTransitionEnded Then Return
            hasLastTransitionEnded = False

            HasHeaderRotated = True
            headerIdx += 1
            If headerIdx > HeadersList.Count - 1 Then
                headerIdx = 0
            End If

            Dim targHead As HeaderControl = HeadersList.Where(Function(hc) hc.Tag = headerIdx).First
            InvisibleGrid.Children.Remove(targHead)
            TransitionBox.Content = targHead
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Rebuilds the rotating headers from GlobalVars.BannerMessages. If a transition is still
    ''' running, it only records a pending rebuild, which TransitionEnded performs. Transitions are
    ''' switched off while the first header is placed, so it appears without animation, and the
    ''' timer restarts afterwards.
    ''' </summary>
    Public Sub SetRotatingBanners()
        StopBannerTimer()
        If Not hasLastTransitionEnded Then
            IsWaitingToReloadBanners = True
            Return
        End If
        TransitionBox.TransitionsEnabled = False
        TransitionBox.Content = Nothing
        InvisibleGrid.Children.Clear()
        HeadersList.Clear()

        Dim settingsFileLoc As String = GlobalVars.appDataFolder & "\settings.xml"
        Dim xmlData As New XDocument
        xmlData = XDocument.Load(settingsFileLoc)
        ' The built-in logo is the default. Only Free and Full accounts may replace it with the
        ' BannerLogo path from settings.xml, and only when that path is a pack URI or an existing
        ' file.
        Dim logoImage As New BitmapImage(New Uri("pack://application:,,,/MelriVel;component/Images/wfp_logo.png"))
        If GlobalVars.ProjectOwnerStatus.AccountType = UserAccountTypes.Free OrElse _
            GlobalVars.ProjectOwnerStatus.AccountType = UserAccountTypes.Full Then
            Dim logoPath As String = xmlData.Root.<BannerLogo>.Value
            'The BannerLogo node may be missing or empty; only use a value that is set.
            If Not String.IsNullOrEmpty(logoPath) Then
                If logoPath.StartsWith("pack://") OrElse System.IO.File.Exists(logoPath) Then
                    logoImage = New BitmapImage(New Uri(logoPath))
                End If
            End If
        End If

        ' When no message has text, two default lines are used. The second one matches the
        ' "project name" check below and is shown as the project's name.
        If GlobalVars.BannerMessages.Where(Function(bm) Not String.IsNullOrEmpty(bm.Message)).Count = 0 Then
            GlobalVars.BannerMessages.Clear()
            GlobalVars.BannerMessages.Add("SynoRia™")
            GlobalVars.BannerMessages.Add("Project Name")
        End If

        For i As Integer = 0 To GlobalVars.BannerMessages.Count - 1
            Dim lineTxt As String = GlobalVars.BannerMessages(i).Message
            If String.IsNullOrEmpty(lineTxt) Then Continue For

            ' The literal "project name", in any case, is a placeholder replaced by
            ' ApiVars.ProjectName.
            If lineTxt.ToLower = "project name" Then
                lineTxt = ApiVars.ProjectName
            End If
            Dim h As New HeaderControl(lineTxt)
            h.LogoImage = logoImage
            ' Tag holds the position within HeadersList, and the timer and TransitionEnded look
            ' headers up by it.
            h.Tag = HeadersList.Count
            HeadersList.Add(h)
            InvisibleGrid.Children.Add(h)
        Next

        headerIdx = 0

        TransitionBox.TransitionsEnabled = True
        ' With the rebuild above, the header tagged 0 is the first message that has text.
        Dim firstHeader As HeaderControl = InvisibleGrid.Children.OfType(Of HeaderControl)().Where(Function(hc) hc.Tag = headerIdx).First
        InvisibleGrid.Children.Remove(firstHeader)
        TransitionBox.Content = firstHeader

        StartBannerTimer()
    End Sub
#End Region

#Region "Close Button"
    Private Sub TransitionBox_PreviewMouseUp(sender As Object, e As System.Windows.Input.MouseButtonEventArgs) Handles TransitionBox.PreviewMouseUp
        If TypeOf e.OriginalSource Is Image Then Return

        tmrClose.Stop()

        ' Three taps on the rotating banner, each within 2 s of the one before, open the exit-password
        ' dialog. Each tap restarts the 2 s window, and taps on an image are ignored.
        CloseTapCount += 1
        If CloseTapCount < 3 Then
            tmrClose.Interval = TimeSpan.FromSeconds(2)
            tmrClose.Start()
        Else
            Show_cwExitPass()
            CloseTapCount = 0
        End If
    End Sub

    ''' <summary>
    ''' Fires 2 s after the last banner tap and resets the count, so slower taps never reach three.
    ''' </summary>
    Private Sub tmrClose_Tick(sender As Object, e As System.EventArgs) Handles tmrClose.Tick
        tmrClose.Stop()
        CloseTapCount = 0
    End Sub

    ''' <summary>
    ''' Opens the menu dialog with the password box focused. This is the same dialog that asks for
    ''' the project key, but with that mode off, so cwExitPass_Closed takes no action.
    ''' </summary>
    Public Sub Show_cwExitPass()
        Me.cwExitPass.FocusedElement = Me.MenuControl1.txtPass
        Me.cwExitPass.Show()
    End Sub

#End Region

#Region "destination grouping List"
    ''' <summary>
    ''' Handles a tap on a group button, whose DataContext is the group name. The group's
    ''' destinations become the full list, leaving out the kiosk the route starts from. The current
    ''' search text is then reapplied with the same matching as txtSearch_TextChanged, and the view
    ''' switches from the group list to the paged destination list.
    ''' </summary>
    Private Sub btnGroup_Click(sender As Object, e As System.Windows.RoutedEventArgs)
        Dim groupName As String = sender.DataContext
        Me.txtSelectedGroup.Text = "Group: " & groupName
        Dim selectedDestList As List(Of DestinationInfo) = ApiVars.Groups.Where(Function(dg) dg.Name = groupName).First.Dests

        GlobalVars.Destinations_Full.Clear()
        For i As Integer = 0 To selectedDestList.Count - 1
            ' Compared by reference, so only the very object chosen as the starting kiosk is
            ' skipped.
            If selectedDestList(i) Is ApiVars.StartingDest Then Continue For
            GlobalVars.Destinations_Full.Add(selectedDestList(i))
        Next

        If txtSearch.Text.Length = 0 Then
            GlobalVars.Destinations.Clear()
            For i As Integer = 0 To GlobalVars.Destinations_Full.Count - 1
                GlobalVars.Destinations.Add(GlobalVars.Destinations_Full(i))
            Next
        Else
            Dim tempList As List(Of DestinationInfo) = GlobalVars.Destinations_Full.Where(Function(di) _
                                di.Description.ToLower.Contains(txtSearch.Text.ToLower) OrElse _
                                di.name.ToLower.Contains(txtSearch.Text.ToLower) OrElse _
                                di.Category.ToLower.StartsWith(txtSearch.Text.ToLower)).ToList
            GlobalVars.Destinations.Clear()
            For i As Integer = 0 To tempList.Count - 1
                GlobalVars.Destinations.Add(tempList(i))
            Next
        End If

        Me.dockDestList.Visibility = Windows.Visibility.Visible
        Me.svDestGroups.Visibility = Windows.Visibility.Collapsed
        Me.btnBackToGroups.Visibility = Windows.Visibility.Visible
        Me.txtSelectedGroup.Visibility = Windows.Visibility.Visible

        UpdateDestListPaging()
    End Sub

    Private Sub btnBackToGroups_MouseDown(sender As Object, e As System.Windows.Input.MouseButtonEventArgs) Handles btnBackToGroups.MouseDown
        Me.imgBack.Visibility = Windows.Visibility.Collapsed
        Me.imgBackLight.Visibility = Windows.Visibility.Visible
    End Sub
    Private Sub btnBackToGroups_MouseLeave(sender As Object, e As System.Windows.Input.MouseEventArgs) Handles btnBackToGroups.MouseLeave
        Me.imgBack.Visibility = Windows.Visibility.Visible
        Me.imgBackLight.Visibility = Windows.Visibility.Collapsed
    End Sub
    ''' <summary>
    ''' Restores the normal image and switches back from the destination list to the group list.
    ''' Destinations is left as it was.
    ''' </summary>
    Private Sub btnBackToGroups_MouseUp(sender As Object, e As System.Windows.Input.MouseButtonEventArgs) Handles btnBackToGroups.MouseUp
        Me.imgBack.Visibility = Windows.Visibility.Visible
        Me.imgBackLight.Visibility = Windows.Visibility.Collapsed

        Me.dockDestList.Visibility = Windows.Visibility.Collapsed
        Me.svDestGroups.Visibility = Windows.Visibility.Visible
        Me.btnBackToGroups.Visibility = Windows.Visibility.Collapsed
        Me.txtSelectedGroup.Visibility = Windows.Visibility.Collapsed
    End Sub

#End Region

#Region "select kiosk child window"
    ''' <summary>
    ''' The window closes if the kiosk selector is dismissed without a starting destination being
    ''' chosen, so the screen cannot run without a start point.
    ''' </summary>
    Private Sub ChildWin_SelectKiosk_Closing(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles ChildWin_SelectKiosk.Closing
        If IsNothing(ApiVars.StartingDest) Then
            Me.Close()
        End If
    End Sub

    ''' <summary>
    ''' ContainerFromElement walks up from the clicked element to its ListBoxItem. Clicks outside
    ''' any item return nothing and are ignored. A hit records the kiosk as the route start,
    ''' including its "x,y" coordinates.
    ''' </summary>
    Private Sub lbKiosks_PreviewMouseUp(sender As Object, e As System.Windows.Input.MouseButtonEventArgs) Handles lbKiosks.PreviewMouseUp
        Dim item As ListBoxItem = ItemsControl.ContainerFromElement(Me.lbKiosks, TryCast(e.OriginalSource, DependencyObject))

        If Not IsNothing(item) Then
            Dim clickedDest As DestinationInfo = DirectCast(item.Content, DestinationInfo)
            ApiVars.StartingDestName = clickedDest.name
            ApiVars.StartingDest = clickedDest
            ApiVars.StartingDestCoords = clickedDest.x & "," & clickedDest.y
            Me.ChildWin_SelectKiosk.DialogResult = True
        End If
    End Sub

    ''' <summary>
    ''' Fills the kiosk list with destinations whose IsKiosk text is "True", or with every
    ''' destination if none qualify. The optional callback is parked in the dialog's Tag for
    ''' ChildWin_SelectKiosk_Closed.
    ''' </summary>
    Public Sub ShowKioskSelector(Optional ByVal CallBackFunc As Action(Of DestinationInfo) = Nothing)
        Me.ChildWin_SelectKiosk.Visibility = Windows.Visibility.Visible
        ' Items are cleared only when no ItemsSource is bound, because WPF refuses an ItemsSource
        ' while the Items collection still holds entries.
        If IsNothing(lbKiosks.ItemsSource) Then
            Me.lbKiosks.Items.Clear()
        End If
        Dim kioskList As List(Of DestinationInfo) = ApiVars.Groups.SelectMany(Function(dg) dg.Dests).Where(Function(di) di.IsKiosk = "True").ToList
        If kioskList.Count = 0 Then
            Me.lbKiosks.ItemsSource = ApiVars.Groups.SelectMany(Function(dg) dg.Dests).ToList
        Else
            Me.lbKiosks.ItemsSource = kioskList
        End If
        Me.ChildWin_SelectKiosk.Tag = CallBackFunc
        Me.ChildWin_SelectKiosk.Show()
    End Sub

    ''' <summary>
    ''' Hides the dialog, then calls the stored callback with the selected kiosk when DialogResult
    ''' is True, or with Nothing otherwise.
    ''' </summary>
    Private Sub ChildWin_SelectKiosk_Closed(sender As Object, e As System.EventArgs) Handles ChildWin_SelectKiosk.Closed
        Me.ChildWin_SelectKiosk.Visibility = Windows.Visibility.Collapsed
        GlobalVars.DoEvents()
        Dim cb As Action(Of DestinationInfo) = ChildWin_SelectKiosk.Tag
        If Not IsNothing(cb) Then
            If Me.ChildWin_SelectKiosk.DialogResult = True Then
                cb(CType(lbKiosks.SelectedItem, DestinationInfo))
            Else
                cb(Nothing)
            End If
        End If
    End Sub
#End Region

#Region "directions"
    Private Sub btnBackToList_MouseDown(sender As Object, e As System.Windows.Input.MouseButtonEventArgs) Handles btnBackToList.MouseDown
        imgBackToList.Visibility = Windows.Visibility.Collapsed
        imgBackToListLight.Visibility = Windows.Visibility.Visible
    End Sub
    Private Sub btnBackToList_MouseLeave(sender As Object, e As System.Windows.Input.MouseEventArgs) Handles btnBackToList.MouseLeave
        imgBackToList.Visibility = Windows.Visibility.Visible
        imgBackToListLight.Visibility = Windows.Visibility.Collapsed
    End Sub
    Private Sub btnBackToList_MouseUp(sender As Object, e As System.Windows.Input.MouseButtonEventArgs) Handles btnBackToList.MouseUp
        imgBackToList.Visibility = Windows.Visibility.Visible
        imgBackToListLight.Visibility = Windows.Visibility.Collapsed

        DestListPanel.Visibility = Windows.Visibility.Visible
        dpOSK.Visibility = Windows.Visibility.Visible
        DirectionsPanel.Visibility = Windows.Visibility.Collapsed

        ' With no selection left, a tap on the same destination asks for its route again.
        ListView_Dests.UnselectAll()
        GlobalVars.DoEvents()
        GraphPanel1.HidePath(True)
    End Sub

    ''' <summary>
    ''' Switches from the list and keyboard to the directions panel once directions are ready,
    ''' pumping the UI so the change is drawn at once.
    ''' </summary>
    Public Sub DirectionsLoaded()
        DestListPanel.Visibility = Windows.Visibility.Collapsed
        dpOSK.Visibility = Windows.Visibility.Collapsed
        DirectionsPanel.Visibility = Windows.Visibility.Visible

        GlobalVars.DoEvents()
    End Sub
#End Region

#Region "ProjKeyCloseWindow"
    ''' <summary>
    ''' Only acts when the dialog was opened for the project key. Accepting it starts the same load
    ''' sequence as the window's Loaded handler. Any other result closes the window.
    ''' </summary>
    Private Sub cwExitPass_Closed(sender As Object, e As System.EventArgs) Handles cwExitPass.Closed
        If MenuControl1.doShowProjKey Then
            MenuControl1.doShowProjKey = False
            If cwExitPass.DialogResult = True Then
                ShowBusy("LoadingcrlfPlease Wait")

                bwGetDests = New BackgroundWorker
                bwGetDests.RunWorkerAsync()

                StartBannerTimer()
                Return
            End If
            Me.Close()
        End If
    End Sub

#End Region

#Region "behavior on touch and idle"
    Public Sub ShowFullScreen()
        WindowStyle = Windows.WindowStyle.None
        WindowState = Windows.WindowState.Maximized
    End Sub

    Public Sub ShowWindowed()
        WindowStyle = Windows.WindowStyle.SingleBorderWindow
        WindowState = Windows.WindowState.Normal
    End Sub

    ''' <summary>
    ''' Returns every panel and button image to the start state: group list showing, directions
    ''' hidden, path hidden. Clearing the search raises TextChanged, which refills Destinations from
    ''' the full list and resets paging.
    ''' </summary>
    Private Sub ResetWindow()
        imgBackToList.Visibility = Windows.Visibility.Visible
        imgBackToListLight.Visibility = Windows.Visibility.Collapsed
        imgBack.Visibility = Windows.Visibility.Visible
        imgBackLight.Visibility = Windows.Visibility.Collapsed

        DestListPanel.Visibility = Windows.Visibility.Visible
        dpOSK.Visibility = Windows.Visibility.Visible
        DirectionsPanel.Visibility = Windows.Visibility.Collapsed

        dockDestList.Visibility = Windows.Visibility.Collapsed
        svDestGroups.Visibility = Windows.Visibility.Visible
        btnBackToGroups.Visibility = Windows.Visibility.Collapsed
        txtSelectedGroup.Visibility = Windows.Visibility.Collapsed

        txtSearch.Clear()

        GlobalVars.DoEvents()

        GraphPanel1.HidePath(True)
    End Sub

    ''' <summary>
    ''' Any press restarts the one-minute idle countdown, stamps the activity time and stops the
    ''' refresh timer, so neither reset nor reload can happen during use. Mouse presses also call
    ''' ShowLaunchInfoBox.
    ''' </summary>
    Private Sub Window_PreviewMouseDown(sender As Object, e As System.Windows.Input.MouseButtonEventArgs) Handles Me.PreviewMouseDown
        GlobalVars.ShowLaunchInfoBox()

        tmrIdle.Stop()
        tmrIdle.Start()
        LastUserActivity = Now
        tmrRefresh.Stop()
    End Sub

    Private Sub Window_PreviewTouchDown(sender As Object, e As System.Windows.Input.TouchEventArgs) Handles Me.PreviewTouchDown
        tmrIdle.Stop()
        tmrIdle.Start()
        LastUserActivity = Now
        tmrRefresh.Stop()
    End Sub

    Public Sub StopAllTimers()
        tmrIdle.Stop()
        tmrRefresh.Stop()
        tmrUpdateCheck.Stop()
    End Sub

    ''' <summary>
    ''' Fires once after a minute without input. It resets the screen and hands over to tmrRefresh,
    ''' which runs until the next press.
    ''' </summary>
    Private Sub tmrIdle_Tick(sender As Object, e As System.EventArgs) Handles tmrIdle.Tick
        tmrIdle.Stop()
        ResetWindow()
        tmrRefresh.Start()
    End Sub

    ''' <summary>
    ''' Checks every 5 minutes and reloads the project once 30 minutes have passed since the last
    ''' activity. With activity at minute 0 and the idle reset at minute 1, the ticks at 6, 11, 16,
    ''' 21 and 26 do nothing and the tick at 31 reloads. Resetting the stamp spaces later reloads
    ''' another 30 minutes apart.
    ''' </summary>
    Private Sub tmrRefresh_Tick(sender As Object, e As System.EventArgs) Handles tmrRefresh.Tick
        If Math.Abs(DateDiff(DateInterval.Minute, LastUserActivity, Now)) >= 30 Then
            LastUserActivity = Now
            ReloadProject()
        End If
    End Sub

    ''' <summary>
    ''' tmrIdle is only stopped after its tick has reset the screen, so the hourly update check runs
    ''' only while the kiosk is idle.
    ''' </summary>
    Private Sub tmrUpdateCheck_Tick(sender As Object, e As System.EventArgs) Handles tmrUpdateCheck.Tick
        If tmrIdle.IsEnabled = True Then Return
        GlobalVars.CheckForUpdates()
    End Sub

#End Region

End Class
