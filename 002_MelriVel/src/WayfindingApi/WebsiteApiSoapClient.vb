' Calls a SOAP wayfinding service through WCF's ClientBase, offering each of its twelve operations
' in three forms: a blocking call, a Begin/End pair over the channel's IAsyncResult model, and an
' event-based XxxAsync method that raises XxxCompleted. An event-based call passes three cached
' per-operation delegates and a positional argument array to ClientBase.InvokeAsync. InvokeAsync
' first calls the private OnBeginXxx helper, which unpacks that array, then OnEndXxx, which packs
' the reply into a one-element Object array, and finally posts OnXxxCompleted to the
' synchronization context captured when the call started. GetPath, GetMapImageByName and
' GetMultiFloorImage travel as request/response message objects, and their flat-parameter
' overloads build the request and unwrap the single result field. Option Strict makes every
' conversion from Object in the helpers an explicit CType.
Option Strict On
Option Explicit On


Namespace WayfindingApi
    
    ''' <summary>
    ''' Apart from the cached delegates below, the class keeps no state of its own; the channel, its
    ''' opening and closing, and the endpoint all belong to ClientBase. One instance can have
    ''' several event-based calls in flight at once. Every completion of one operation goes to the
    ''' same event, so concurrent calls are told apart only by the userState each caller passed in.
    ''' Closing or disposing the client through ClientBase ends the channel that all three call
    ''' forms share.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute()>  _
    Public Class WebsiteApiSoapClient
        Inherits System.ServiceModel.ClientBase(Of MelriVel.WayfindingApi.WebsiteApiSoap)
        Implements MelriVel.WayfindingApi.WebsiteApiSoap
        
        ''' <summary>
        ''' Cached Begin adapter for ConnectionTestAsync. It stays Nothing until the first
        ''' event-based call, and is then created once and reused, so later calls do not allocate a
        ''' new delegate. BeginOperationDelegate is ClientBase's nested type taking (inValues,
        ''' callback, state).
        ''' </summary>
        Private onBeginConnectionTestDelegate As BeginOperationDelegate
        
        ''' <summary>
        ''' Cached End adapter. InvokeAsync calls it with the IAsyncResult once the reply is in, and
        ''' the Object array it returns becomes e.Results in the completion callback.
        ''' </summary>
        Private onEndConnectionTestDelegate As EndOperationDelegate
        
        ''' <summary>
        ''' Cached completion callback. InvokeAsync posts it to the SynchronizationContext captured
        ''' when ConnectionTestAsync was called, passing the InvokeAsyncCompletedEventArgs as its
        ''' state argument.
        ''' </summary>
        Private onConnectionTestCompletedDelegate As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' Same three-delegate set for AA_ContextAsync, filled lazily by that method alone; no
        ''' other operation reads these fields.
        ''' </summary>
        Private onBeginAA_ContextDelegate As BeginOperationDelegate
        
        Private onEndAA_ContextDelegate As EndOperationDelegate
        
        Private onAA_ContextCompletedDelegate As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' Delegate set for GetPathAsync. Its Begin adapter unpacks eight positional arguments, so
        ''' it depends most heavily on the order of the array that GetPathAsync builds.
        ''' </summary>
        Private onBeginGetPathDelegate As BeginOperationDelegate
        
        Private onEndGetPathDelegate As EndOperationDelegate
        
        Private onGetPathCompletedDelegate As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' Delegate set for GetMultiFloorNodeYOffsetsAsync, assigned only on its first call.
        ''' </summary>
        Private onBeginGetMultiFloorNodeYOffsetsDelegate As BeginOperationDelegate
        
        Private onEndGetMultiFloorNodeYOffsetsDelegate As EndOperationDelegate
        
        Private onGetMultiFloorNodeYOffsetsCompletedDelegate As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' Delegate set for GetProjectOwnerStatusAsync, assigned only on its first call.
        ''' </summary>
        Private onBeginGetProjectOwnerStatusDelegate As BeginOperationDelegate
        
        Private onEndGetProjectOwnerStatusDelegate As EndOperationDelegate
        
        Private onGetProjectOwnerStatusCompletedDelegate As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' Delegate set for GetProjectNameFromUniqueIDAsync, assigned only on its first call.
        ''' </summary>
        Private onBeginGetProjectNameFromUniqueIDDelegate As BeginOperationDelegate
        
        Private onEndGetProjectNameFromUniqueIDDelegate As EndOperationDelegate
        
        Private onGetProjectNameFromUniqueIDCompletedDelegate As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' Delegate set for GetMapImageByNameAsync. Its End adapter reaches the response through
        ''' the flat EndGetMapImageByName, so what it receives is already unwrapped bytes.
        ''' </summary>
        Private onBeginGetMapImageByNameDelegate As BeginOperationDelegate
        
        Private onEndGetMapImageByNameDelegate As EndOperationDelegate
        
        Private onGetMapImageByNameCompletedDelegate As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' Delegate set for GetDestinationsAsync, assigned only on its first call.
        ''' </summary>
        Private onBeginGetDestinationsDelegate As BeginOperationDelegate
        
        Private onEndGetDestinationsDelegate As EndOperationDelegate
        
        Private onGetDestinationsCompletedDelegate As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' Delegate set for GetGroupedDestinationsAndPoiAsync, assigned only on its first call.
        ''' </summary>
        Private onBeginGetGroupedDestinationsAndPoiDelegate As BeginOperationDelegate
        
        Private onEndGetGroupedDestinationsAndPoiDelegate As EndOperationDelegate
        
        Private onGetGroupedDestinationsAndPoiCompletedDelegate As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' Delegate set for GetMapImageUrlsAsync, assigned only on its first call.
        ''' </summary>
        Private onBeginGetMapImageUrlsDelegate As BeginOperationDelegate
        
        Private onEndGetMapImageUrlsDelegate As EndOperationDelegate
        
        Private onGetMapImageUrlsCompletedDelegate As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' Delegate set for GetPoiImagesAsync, assigned only on its first call.
        ''' </summary>
        Private onBeginGetPoiImagesDelegate As BeginOperationDelegate
        
        Private onEndGetPoiImagesDelegate As EndOperationDelegate
        
        Private onGetPoiImagesCompletedDelegate As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' Delegate set for GetMultiFloorImageAsync. Its Begin adapter goes through the flat
        ''' BeginGetMultiFloorImage, which builds the request message.
        ''' </summary>
        Private onBeginGetMultiFloorImageDelegate As BeginOperationDelegate
        
        Private onEndGetMultiFloorImageDelegate As EndOperationDelegate
        
        Private onGetMultiFloorImageCompletedDelegate As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' Takes the endpoint from the application configuration. ClientBase throws if it cannot
        ''' pick a single endpoint for this contract there.
        ''' </summary>
        Public Sub New()
            MyBase.New
        End Sub
        
        ''' <summary>
        ''' Picks the configuration endpoint element with this name, so one configuration file can
        ''' hold several endpoints for the same contract.
        ''' </summary>
        Public Sub New(ByVal endpointConfigurationName As String)
            MyBase.New(endpointConfigurationName)
        End Sub
        
        ''' <summary>
        ''' Takes binding and behaviours from the named configuration endpoint but sends to
        ''' remoteAddress instead of the configured address. ClientBase turns the string into an
        ''' EndpointAddress.
        ''' </summary>
        Public Sub New(ByVal endpointConfigurationName As String, ByVal remoteAddress As String)
            MyBase.New(endpointConfigurationName, remoteAddress)
        End Sub
        
        ''' <summary>
        ''' Same as the string overload, but with a ready-made EndpointAddress, which can carry
        ''' identity or headers that a plain URI string cannot.
        ''' </summary>
        Public Sub New(ByVal endpointConfigurationName As String, ByVal remoteAddress As System.ServiceModel.EndpointAddress)
            MyBase.New(endpointConfigurationName, remoteAddress)
        End Sub
        
        ''' <summary>
        ''' Builds the client wholly in code from binding and address, with no lookup in the
        ''' configuration file.
        ''' </summary>
        Public Sub New(ByVal binding As System.ServiceModel.Channels.Binding, ByVal remoteAddress As System.ServiceModel.EndpointAddress)
            MyBase.New(binding, remoteAddress)
        End Sub
        
        ''' <summary>
        ''' Raised once per ConnectionTestAsync call, from OnConnectionTestCompleted, on the context
        ''' captured at call time. Handlers have to check e.Error and e.Cancelled before using the
        ''' result, because a failed call arrives here with Error set and no results array from
        ''' InvokeAsync.
        ''' </summary>
        Public Event ConnectionTestCompleted As System.EventHandler(Of ConnectionTestCompletedEventArgs)
        
        Public Event AA_ContextCompleted As System.EventHandler(Of AA_ContextCompletedEventArgs)
        
        ''' <summary>
        ''' The args receive a one-element results array whose only element is the whole Object
        ''' array that the flat EndGetPath returned, not the items of that array.
        ''' </summary>
        Public Event GetPathCompleted As System.EventHandler(Of GetPathCompletedEventArgs)
        
        Public Event GetMultiFloorNodeYOffsetsCompleted As System.EventHandler(Of GetMultiFloorNodeYOffsetsCompletedEventArgs)
        
        Public Event GetProjectOwnerStatusCompleted As System.EventHandler(Of GetProjectOwnerStatusCompletedEventArgs)
        
        Public Event GetProjectNameFromUniqueIDCompleted As System.EventHandler(Of GetProjectNameFromUniqueIDCompletedEventArgs)
        
        ''' <summary>
        ''' The results element here is the complete Byte array of the image as the service sent it.
        ''' </summary>
        Public Event GetMapImageByNameCompleted As System.EventHandler(Of GetMapImageByNameCompletedEventArgs)
        
        Public Event GetDestinationsCompleted As System.EventHandler(Of GetDestinationsCompletedEventArgs)
        
        Public Event GetGroupedDestinationsAndPoiCompleted As System.EventHandler(Of GetGroupedDestinationsAndPoiCompletedEventArgs)
        
        Public Event GetMapImageUrlsCompleted As System.EventHandler(Of GetMapImageUrlsCompletedEventArgs)
        
        ''' <summary>
        ''' The results element here is the ImageEx array exactly as deserialized, passed on without
        ''' copying or checks in this class.
        ''' </summary>
        Public Event GetPoiImagesCompleted As System.EventHandler(Of GetPoiImagesCompletedEventArgs)
        
        ''' <summary>
        ''' The results element here is the Byte array taken from GetMultiFloorImageResult.
        ''' </summary>
        Public Event GetMultiFloorImageCompleted As System.EventHandler(Of GetMultiFloorImageCompletedEventArgs)
        
        ''' <summary>
        ''' Blocks the calling thread until the reply arrives. If the client is not yet open, the
        ''' first use of Channel opens it. A SOAP fault or transport error shows up here as an
        ''' exception, not as a False return.
        ''' </summary>
        Public Function ConnectionTest() As Boolean Implements MelriVel.WayfindingApi.WebsiteApiSoap.ConnectionTest
            Return MyBase.Channel.ConnectionTest
        End Function
        
        ''' <summary>
        ''' Starts the call on the channel and returns at once. The returned IAsyncResult has to go
        ''' to EndConnectionTest on this same client, and callback runs when the reply is ready,
        ''' possibly on an I/O thread.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function BeginConnectionTest(ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult Implements MelriVel.WayfindingApi.WebsiteApiSoap.BeginConnectionTest
            Return MyBase.Channel.BeginConnectionTest(callback, asyncState)
        End Function
        
        ''' <summary>
        ''' Completes a call started by BeginConnectionTest. It blocks if the reply is not in yet,
        ''' and any fault or communication error from the call is thrown here rather than from
        ''' Begin.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function EndConnectionTest(ByVal result As System.IAsyncResult) As Boolean Implements MelriVel.WayfindingApi.WebsiteApiSoap.EndConnectionTest
            Return MyBase.Channel.EndConnectionTest(result)
        End Function
        
        ''' <summary>
        ''' Adapter matching BeginOperationDelegate for InvokeAsync. It ignores inValues, because
        ''' ConnectionTestAsync passes Nothing for this operation, which has no parameters.
        ''' </summary>
        Private Function OnBeginConnectionTest(ByVal inValues() As Object, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginConnectionTest(callback, asyncState)
        End Function
        
        ''' <summary>
        ''' Adapter matching EndOperationDelegate. It boxes the Boolean reply into a one-element
        ''' array, so e.Results(0) in the completion holds True or False. If EndConnectionTest
        ''' throws, InvokeAsync catches the exception and reports it as the completion's Error.
        ''' </summary>
        Private Function OnEndConnectionTest(ByVal result As System.IAsyncResult) As Object()
            Dim retVal As Boolean = Me.EndConnectionTest(result)
            Return New Object() {retVal}
        End Function
        
        ''' <summary>
        ''' Runs on the captured context after InvokeAsync finishes. ConnectionTestCompletedEvent is
        ''' the hidden backing field VB creates for the event, and testing it skips the cast and the
        ''' args allocation when nobody has subscribed. The state passed in is the
        ''' InvokeAsyncCompletedEventArgs that InvokeAsync supplies, which is the type the CType
        ''' expects.
        ''' </summary>
        Private Sub OnConnectionTestCompleted(ByVal state As Object)
            If (Not (Me.ConnectionTestCompletedEvent) Is Nothing) Then
                Dim e As System.ServiceModel.ClientBase(Of MelriVel.WayfindingApi.WebsiteApiSoap).InvokeAsyncCompletedEventArgs = CType(state,System.ServiceModel.ClientBase(Of MelriVel.WayfindingApi.WebsiteApiSoap).InvokeAsyncCompletedEventArgs)
                RaiseEvent ConnectionTestCompleted(Me, New ConnectionTestCompletedEventArgs(e.Results, e.Error, e.Cancelled, e.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Overload without userState. Every completion started this way carries Nothing as
        ''' e.UserState, so a handler cannot tell such concurrent calls apart.
        ''' </summary>
        Public Sub ConnectionTestAsync()
            Me.ConnectionTestAsync(Nothing)
        End Sub
        
        ''' <summary>
        ''' Fills the three cached delegates on first use, then has ClientBase run Begin, End and
        ''' the completion in that order. The method returns before any reply, and the outcome
        ''' arrives only through ConnectionTestCompleted, with this userState handed back unchanged
        ''' as e.UserState.
        ''' </summary>
        Public Sub ConnectionTestAsync(ByVal userState As Object)
            If (Me.onBeginConnectionTestDelegate Is Nothing) Then
                Me.onBeginConnectionTestDelegate = AddressOf Me.OnBeginConnectionTest
            End If
            If (Me.onEndConnectionTestDelegate Is Nothing) Then
                Me.onEndConnectionTestDelegate = AddressOf Me.OnEndConnectionTest
            End If
            If (Me.onConnectionTestCompletedDelegate Is Nothing) Then
                Me.onConnectionTestCompletedDelegate = AddressOf Me.OnConnectionTestCompleted
            End If
            ' Passing Nothing as inValues works here only because OnBeginConnectionTest never
            ' reads it.
            MyBase.InvokeAsync(Me.onBeginConnectionTestDelegate, Nothing, Me.onEndConnectionTestDelegate, Me.onConnectionTestCompletedDelegate, userState)
        End Sub
        
        ''' <summary>
        ''' Returns the service's String array from one blocking call, passed through as
        ''' deserialized, with no check or copy here.
        ''' </summary>
        Public Function AA_Context() As String() Implements MelriVel.WayfindingApi.WebsiteApiSoap.AA_Context
            Return MyBase.Channel.AA_Context
        End Function
        
        ''' <summary>
        ''' Begin half of AA_Context. Pair the returned IAsyncResult with EndAA_Context on this
        ''' client.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function BeginAA_Context(ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult Implements MelriVel.WayfindingApi.WebsiteApiSoap.BeginAA_Context
            Return MyBase.Channel.BeginAA_Context(callback, asyncState)
        End Function
        
        ''' <summary>
        ''' Ends the call, blocking if needed, and rethrows any fault from it.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function EndAA_Context(ByVal result As System.IAsyncResult) As String() Implements MelriVel.WayfindingApi.WebsiteApiSoap.EndAA_Context
            Return MyBase.Channel.EndAA_Context(result)
        End Function
        
        ''' <summary>
        ''' inValues is not used, because AA_ContextAsync passes Nothing for this parameterless
        ''' operation.
        ''' </summary>
        Private Function OnBeginAA_Context(ByVal inValues() As Object, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Return Me.BeginAA_Context(callback, asyncState)
        End Function
        
        ''' <summary>
        ''' Wraps the array as a single element, so the completion finds the whole String array at
        ''' e.Results(0) rather than its items spread across Results. For example, a reply of three
        ''' strings gives e.Results.Length 1 and e.Results(0) of length 3.
        ''' </summary>
        Private Function OnEndAA_Context(ByVal result As System.IAsyncResult) As Object()
            Dim retVal() As String = Me.EndAA_Context(result)
            Return New Object() {retVal}
        End Function
        
        ''' <summary>
        ''' Skips all work when AA_ContextCompleted has no handlers; otherwise it copies Results,
        ''' Error, Cancelled and UserState into the typed args.
        ''' </summary>
        Private Sub OnAA_ContextCompleted(ByVal state As Object)
            If (Not (Me.AA_ContextCompletedEvent) Is Nothing) Then
                Dim e As System.ServiceModel.ClientBase(Of MelriVel.WayfindingApi.WebsiteApiSoap).InvokeAsyncCompletedEventArgs = CType(state,System.ServiceModel.ClientBase(Of MelriVel.WayfindingApi.WebsiteApiSoap).InvokeAsyncCompletedEventArgs)
                RaiseEvent AA_ContextCompleted(Me, New AA_ContextCompletedEventArgs(e.Results, e.Error, e.Cancelled, e.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Convenience overload that sends Nothing as the user state.
        ''' </summary>
        Public Sub AA_ContextAsync()
            Me.AA_ContextAsync(Nothing)
        End Sub
        
        ''' <summary>
        ''' Lazily binds the three adapters, then queues the call through ClientBase. Completion is
        ''' reported only through AA_ContextCompleted.
        ''' </summary>
        Public Sub AA_ContextAsync(ByVal userState As Object)
            If (Me.onBeginAA_ContextDelegate Is Nothing) Then
                Me.onBeginAA_ContextDelegate = AddressOf Me.OnBeginAA_Context
            End If
            If (Me.onEndAA_ContextDelegate Is Nothing) Then
                Me.onEndAA_ContextDelegate = AddressOf Me.OnEndAA_Context
            End If
            If (Me.onAA_ContextCompletedDelegate Is Nothing) Then
                Me.onAA_ContextCompletedDelegate = AddressOf Me.OnAA_ContextCompleted
            End If
            ' No argument array is built, because the operation takes no parameters.
            MyBase.InvokeAsync(Me.onBeginAA_ContextDelegate, Nothing, Me.onEndAA_ContextDelegate, Me.onAA_ContextCompletedDelegate, userState)
        End Sub
        
        ''' <summary>
        ''' Message-contract form used by the interface. Request and response are whole objects, and
        ''' the flat overload below builds the one and unwraps the other, which is why this form is
        ''' hidden from code completion.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function GetPath(ByVal request As MelriVel.WayfindingApi.GetPathRequest) As MelriVel.WayfindingApi.GetPathResponse Implements MelriVel.WayfindingApi.WebsiteApiSoap.GetPath
            Return MyBase.Channel.GetPath(request)
        End Function
        
        ''' <summary>
        ''' Copies each argument into a new GetPathRequest, sends it through the interface member,
        ''' and returns only GetPathResult from the response. The CType(Me, WebsiteApiSoap) call
        ''' dispatches to the member marked Implements GetPath. For example, StartFloor 1 and
        ''' EndFloor 3 reach the service as two fields of one request object, not as separate
        ''' parameters.
        ''' </summary>
        Public Function GetPath(ByVal AuthHeader As MelriVel.WayfindingApi.AuthHeader, ByVal ProjectUniqueId As String, ByVal BuildingIdNum As String, ByVal StartFloor As Integer, ByVal StartLocation As String, ByVal EndFloor As Integer, ByVal EndLocation As String, ByVal DoReturnOffsetNodes As Boolean) As Object()
            Dim inValue As MelriVel.WayfindingApi.GetPathRequest = New MelriVel.WayfindingApi.GetPathRequest()
            inValue.AuthHeader = AuthHeader
            inValue.ProjectUniqueId = ProjectUniqueId
            inValue.BuildingIdNum = BuildingIdNum
            inValue.StartFloor = StartFloor
            inValue.StartLocation = StartLocation
            inValue.EndFloor = EndFloor
            inValue.EndLocation = EndLocation
            inValue.DoReturnOffsetNodes = DoReturnOffsetNodes
            ' A service fault or communication error is thrown here. On success retVal is the full
            ' response, and only its GetPathResult field is handed back.
            Dim retVal As MelriVel.WayfindingApi.GetPathResponse = CType(Me,MelriVel.WayfindingApi.WebsiteApiSoap).GetPath(inValue)
            Return retVal.GetPathResult
        End Function
        
        ''' <summary>
        ''' Interface Begin that takes a request the caller has already built.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function BeginGetPath(ByVal request As MelriVel.WayfindingApi.GetPathRequest, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult Implements MelriVel.WayfindingApi.WebsiteApiSoap.BeginGetPath
            Return MyBase.Channel.BeginGetPath(request, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' Flat Begin: it does the same field copying as the synchronous GetPath, then calls the
        ''' interface Begin. Pair it with the flat EndGetPath to get the Object array, or with the
        ''' interface's EndGetPath to get the full response.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function BeginGetPath(ByVal AuthHeader As MelriVel.WayfindingApi.AuthHeader, ByVal ProjectUniqueId As String, ByVal BuildingIdNum As String, ByVal StartFloor As Integer, ByVal StartLocation As String, ByVal EndFloor As Integer, ByVal EndLocation As String, ByVal DoReturnOffsetNodes As Boolean, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Dim inValue As MelriVel.WayfindingApi.GetPathRequest = New MelriVel.WayfindingApi.GetPathRequest()
            inValue.AuthHeader = AuthHeader
            inValue.ProjectUniqueId = ProjectUniqueId
            inValue.BuildingIdNum = BuildingIdNum
            inValue.StartFloor = StartFloor
            inValue.StartLocation = StartLocation
            inValue.EndFloor = EndFloor
            inValue.EndLocation = EndLocation
            inValue.DoReturnOffsetNodes = DoReturnOffsetNodes
            Return CType(Me,MelriVel.WayfindingApi.WebsiteApiSoap).BeginGetPath(inValue, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' Interface End that returns the full response message. The class cannot name it
        ''' EndGetPath, because the flat EndGetPath below takes the same IAsyncResult parameter and
        ''' VB does not allow overloads that differ only in return type. Callers reach it through
        ''' the interface.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function WayfindingApi_WebsiteApiSoap_EndGetPath(ByVal result As System.IAsyncResult) As MelriVel.WayfindingApi.GetPathResponse Implements MelriVel.WayfindingApi.WebsiteApiSoap.EndGetPath
            Return MyBase.Channel.EndGetPath(result)
        End Function
        
        ''' <summary>
        ''' Flat End: it goes through the interface to the member above and unwraps GetPathResult,
        ''' so Begin/End callers of the flat form never deal with the response type.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function EndGetPath(ByVal result As System.IAsyncResult) As Object()
            Dim retVal As MelriVel.WayfindingApi.GetPathResponse = CType(Me,MelriVel.WayfindingApi.WebsiteApiSoap).EndGetPath(result)
            Return retVal.GetPathResult
        End Function
        
        ''' <summary>
        ''' Unpacks the positional array built in GetPathAsync, so index i here has to mean the same
        ''' as index i there. Swapping two slots of the same type, such as the Integer floors at 3
        ''' and 5 or the String locations at 4 and 6, would not fail here and would send the values
        ''' to the wrong fields.
        ''' </summary>
        Private Function OnBeginGetPath(ByVal inValues() As Object, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Dim AuthHeader As MelriVel.WayfindingApi.AuthHeader = CType(inValues(0),MelriVel.WayfindingApi.AuthHeader)
            Dim ProjectUniqueId As String = CType(inValues(1),String)
            Dim BuildingIdNum As String = CType(inValues(2),String)
            ' CType on Object goes through VB's runtime conversion, so the boxed Integer that
            ' GetPathAsync put in slot 3 comes back as the same number.
            Dim StartFloor As Integer = CType(inValues(3),Integer)
            Dim StartLocation As String = CType(inValues(4),String)
            Dim EndFloor As Integer = CType(inValues(5),Integer)
            Dim EndLocation As String = CType(inValues(6),String)
            Dim DoReturnOffsetNodes As Boolean = CType(inValues(7),Boolean)
            Return Me.BeginGetPath(AuthHeader, ProjectUniqueId, BuildingIdNum, StartFloor, StartLocation, EndFloor, EndLocation, DoReturnOffsetNodes, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' The flat EndGetPath already returns an Object array, and wrapping it again gives
        ''' e.Results = { pathArray }. The path items therefore sit one level down, at e.Results(0).
        ''' For example, a five-item result gives e.Results.Length 1 and an inner array of Length 5.
        ''' </summary>
        Private Function OnEndGetPath(ByVal result As System.IAsyncResult) As Object()
            Dim retVal() As Object = Me.EndGetPath(result)
            Return New Object() {retVal}
        End Function
        
        ''' <summary>
        ''' Raises GetPathCompleted only when someone is subscribed. A failure in Begin or End
        ''' reaches the handler as e.Error, with no results.
        ''' </summary>
        Private Sub OnGetPathCompleted(ByVal state As Object)
            If (Not (Me.GetPathCompletedEvent) Is Nothing) Then
                Dim e As System.ServiceModel.ClientBase(Of MelriVel.WayfindingApi.WebsiteApiSoap).InvokeAsyncCompletedEventArgs = CType(state,System.ServiceModel.ClientBase(Of MelriVel.WayfindingApi.WebsiteApiSoap).InvokeAsyncCompletedEventArgs)
                RaiseEvent GetPathCompleted(Me, New GetPathCompletedEventArgs(e.Results, e.Error, e.Cancelled, e.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Forwards to the full overload with Nothing as user state, keeping the eight arguments in
        ''' the same order.
        ''' </summary>
        Public Sub GetPathAsync(ByVal AuthHeader As MelriVel.WayfindingApi.AuthHeader, ByVal ProjectUniqueId As String, ByVal BuildingIdNum As String, ByVal StartFloor As Integer, ByVal StartLocation As String, ByVal EndFloor As Integer, ByVal EndLocation As String, ByVal DoReturnOffsetNodes As Boolean)
            Me.GetPathAsync(AuthHeader, ProjectUniqueId, BuildingIdNum, StartFloor, StartLocation, EndFloor, EndLocation, DoReturnOffsetNodes, Nothing)
        End Sub
        
        ''' <summary>
        ''' Binds the adapters on first use and queues the call. Every argument is captured into the
        ''' array now, so changing the caller's variables after this returns does not affect the
        ''' request, although a reference-type AuthHeader object is shared, not copied.
        ''' </summary>
        Public Sub GetPathAsync(ByVal AuthHeader As MelriVel.WayfindingApi.AuthHeader, ByVal ProjectUniqueId As String, ByVal BuildingIdNum As String, ByVal StartFloor As Integer, ByVal StartLocation As String, ByVal EndFloor As Integer, ByVal EndLocation As String, ByVal DoReturnOffsetNodes As Boolean, ByVal userState As Object)
            If (Me.onBeginGetPathDelegate Is Nothing) Then
                Me.onBeginGetPathDelegate = AddressOf Me.OnBeginGetPath
            End If
            If (Me.onEndGetPathDelegate Is Nothing) Then
                Me.onEndGetPathDelegate = AddressOf Me.OnEndGetPath
            End If
            If (Me.onGetPathCompletedDelegate Is Nothing) Then
                Me.onGetPathCompletedDelegate = AddressOf Me.OnGetPathCompleted
            End If
            ' OnBeginGetPath reads this array's order by index. Value types such as StartFloor and
            ' DoReturnOffsetNodes are boxed into it here.
            MyBase.InvokeAsync(Me.onBeginGetPathDelegate, New Object() {AuthHeader, ProjectUniqueId, BuildingIdNum, StartFloor, StartLocation, EndFloor, EndLocation, DoReturnOffsetNodes}, Me.onEndGetPathDelegate, Me.onGetPathCompletedDelegate, userState)
        End Sub
        
        ''' <summary>
        ''' BuildingID is an Integer here but a String in GetDestinations and
        ''' GetGroupedDestinationsAndPoi. Each operation keeps its own contract type, so a caller
        ''' holding one form has to convert before calling the other.
        ''' </summary>
        Public Function GetMultiFloorNodeYOffsets(ByVal ProjectUniqueId As String, ByVal BuildingID As Integer) As String() Implements MelriVel.WayfindingApi.WebsiteApiSoap.GetMultiFloorNodeYOffsets
            Return MyBase.Channel.GetMultiFloorNodeYOffsets(ProjectUniqueId, BuildingID)
        End Function
        
        ''' <summary>
        ''' Begin half: the two values go straight to the channel, and callback fires once the reply
        ''' is ready.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function BeginGetMultiFloorNodeYOffsets(ByVal ProjectUniqueId As String, ByVal BuildingID As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult Implements MelriVel.WayfindingApi.WebsiteApiSoap.BeginGetMultiFloorNodeYOffsets
            Return MyBase.Channel.BeginGetMultiFloorNodeYOffsets(ProjectUniqueId, BuildingID, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' Ends the call, rethrowing any service fault, and returns the String array as received.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function EndGetMultiFloorNodeYOffsets(ByVal result As System.IAsyncResult) As String() Implements MelriVel.WayfindingApi.WebsiteApiSoap.EndGetMultiFloorNodeYOffsets
            Return MyBase.Channel.EndGetMultiFloorNodeYOffsets(result)
        End Function
        
        ''' <summary>
        ''' Slot 0 is the String project id and slot 1 the boxed Integer building id, in the order
        ''' GetMultiFloorNodeYOffsetsAsync builds them.
        ''' </summary>
        Private Function OnBeginGetMultiFloorNodeYOffsets(ByVal inValues() As Object, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Dim ProjectUniqueId As String = CType(inValues(0),String)
            Dim BuildingID As Integer = CType(inValues(1),Integer)
            Return Me.BeginGetMultiFloorNodeYOffsets(ProjectUniqueId, BuildingID, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' Packs the whole String array as e.Results(0) for the completion event.
        ''' </summary>
        Private Function OnEndGetMultiFloorNodeYOffsets(ByVal result As System.IAsyncResult) As Object()
            Dim retVal() As String = Me.EndGetMultiFloorNodeYOffsets(result)
            Return New Object() {retVal}
        End Function
        
        ''' <summary>
        ''' Builds typed args only when GetMultiFloorNodeYOffsetsCompleted has handlers.
        ''' </summary>
        Private Sub OnGetMultiFloorNodeYOffsetsCompleted(ByVal state As Object)
            If (Not (Me.GetMultiFloorNodeYOffsetsCompletedEvent) Is Nothing) Then
                Dim e As System.ServiceModel.ClientBase(Of MelriVel.WayfindingApi.WebsiteApiSoap).InvokeAsyncCompletedEventArgs = CType(state,System.ServiceModel.ClientBase(Of MelriVel.WayfindingApi.WebsiteApiSoap).InvokeAsyncCompletedEventArgs)
                RaiseEvent GetMultiFloorNodeYOffsetsCompleted(Me, New GetMultiFloorNodeYOffsetsCompletedEventArgs(e.Results, e.Error, e.Cancelled, e.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Overload that sends Nothing as the user state.
        ''' </summary>
        Public Sub GetMultiFloorNodeYOffsetsAsync(ByVal ProjectUniqueId As String, ByVal BuildingID As Integer)
            Me.GetMultiFloorNodeYOffsetsAsync(ProjectUniqueId, BuildingID, Nothing)
        End Sub
        
        ''' <summary>
        ''' First call binds the three adapters, and later calls reuse them. The result arrives only
        ''' through GetMultiFloorNodeYOffsetsCompleted.
        ''' </summary>
        Public Sub GetMultiFloorNodeYOffsetsAsync(ByVal ProjectUniqueId As String, ByVal BuildingID As Integer, ByVal userState As Object)
            If (Me.onBeginGetMultiFloorNodeYOffsetsDelegate Is Nothing) Then
                Me.onBeginGetMultiFloorNodeYOffsetsDelegate = AddressOf Me.OnBeginGetMultiFloorNodeYOffsets
            End If
            If (Me.onEndGetMultiFloorNodeYOffsetsDelegate Is Nothing) Then
                Me.onEndGetMultiFloorNodeYOffsetsDelegate = AddressOf Me.OnEndGetMultiFloorNodeYOffsets
            End If
            If (Me.onGetMultiFloorNodeYOffsetsCompletedDelegate Is Nothing) Then
                Me.onGetMultiFloorNodeYOffsetsCompletedDelegate = AddressOf Me.OnGetMultiFloorNodeYOffsetsCompleted
            End If
            ' The two-slot array order is the contract that OnBeginGetMultiFloorNodeYOffsets
            ' reads.
            MyBase.InvokeAsync(Me.onBeginGetMultiFloorNodeYOffsetsDelegate, New Object() {ProjectUniqueId, BuildingID}, Me.onEndGetMultiFloorNodeYOffsetsDelegate, Me.onGetMultiFloorNodeYOffsetsCompletedDelegate, userState)
        End Sub
        
        ''' <summary>
        ''' Returns the service's single String unchanged; this class attaches no meaning to
        ''' particular values.
        ''' </summary>
        Public Function GetProjectOwnerStatus(ByVal ProjectUniqueId As String) As String Implements MelriVel.WayfindingApi.WebsiteApiSoap.GetProjectOwnerStatus
            Return MyBase.Channel.GetProjectOwnerStatus(ProjectUniqueId)
        End Function
        
        ''' <summary>
        ''' Begin half for the status lookup; match it with EndGetProjectOwnerStatus on the same
        ''' client.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function BeginGetProjectOwnerStatus(ByVal ProjectUniqueId As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult Implements MelriVel.WayfindingApi.WebsiteApiSoap.BeginGetProjectOwnerStatus
            Return MyBase.Channel.BeginGetProjectOwnerStatus(ProjectUniqueId, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' Blocks until the reply is in if needed, then returns the String or throws the call's
        ''' fault.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function EndGetProjectOwnerStatus(ByVal result As System.IAsyncResult) As String Implements MelriVel.WayfindingApi.WebsiteApiSoap.EndGetProjectOwnerStatus
            Return MyBase.Channel.EndGetProjectOwnerStatus(result)
        End Function
        
        ''' <summary>
        ''' Only slot 0 is read, as the project id placed there by GetProjectOwnerStatusAsync.
        ''' </summary>
        Private Function OnBeginGetProjectOwnerStatus(ByVal inValues() As Object, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Dim ProjectUniqueId As String = CType(inValues(0),String)
            Return Me.BeginGetProjectOwnerStatus(ProjectUniqueId, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' Wraps the String so e.Results(0) is the status string itself.
        ''' </summary>
        Private Function OnEndGetProjectOwnerStatus(ByVal result As System.IAsyncResult) As Object()
            Dim retVal As String = Me.EndGetProjectOwnerStatus(result)
            Return New Object() {retVal}
        End Function
        
        ''' <summary>
        ''' Does nothing when GetProjectOwnerStatusCompleted has no handlers.
        ''' </summary>
        Private Sub OnGetProjectOwnerStatusCompleted(ByVal state As Object)
            If (Not (Me.GetProjectOwnerStatusCompletedEvent) Is Nothing) Then
                Dim e As System.ServiceModel.ClientBase(Of MelriVel.WayfindingApi.WebsiteApiSoap).InvokeAsyncCompletedEventArgs = CType(state,System.ServiceModel.ClientBase(Of MelriVel.WayfindingApi.WebsiteApiSoap).InvokeAsyncCompletedEventArgs)
                RaiseEvent GetProjectOwnerStatusCompleted(Me, New GetProjectOwnerStatusCompletedEventArgs(e.Results, e.Error, e.Cancelled, e.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Overload that sends Nothing as the user state.
        ''' </summary>
        Public Sub GetProjectOwnerStatusAsync(ByVal ProjectUniqueId As String)
            Me.GetProjectOwnerStatusAsync(ProjectUniqueId, Nothing)
        End Sub
        
        ''' <summary>
        ''' Binds the adapters lazily and queues the call. The status arrives later through
        ''' GetProjectOwnerStatusCompleted together with this userState.
        ''' </summary>
        Public Sub GetProjectOwnerStatusAsync(ByVal ProjectUniqueId As String, ByVal userState As Object)
            If (Me.onBeginGetProjectOwnerStatusDelegate Is Nothing) Then
                Me.onBeginGetProjectOwnerStatusDelegate = AddressOf Me.OnBeginGetProjectOwnerStatus
            End If
            If (Me.onEndGetProjectOwnerStatusDelegate Is Nothing) Then
                Me.onEndGetProjectOwnerStatusDelegate = AddressOf Me.OnEndGetProjectOwnerStatus
            End If
            If (Me.onGetProjectOwnerStatusCompletedDelegate Is Nothing) Then
                Me.onGetProjectOwnerStatusCompletedDelegate = AddressOf Me.OnGetProjectOwnerStatusCompleted
            End If
            ' A one-slot array holds the project id for OnBeginGetProjectOwnerStatus.
            MyBase.InvokeAsync(Me.onBeginGetProjectOwnerStatusDelegate, New Object() {ProjectUniqueId}, Me.onEndGetProjectOwnerStatusDelegate, Me.onGetProjectOwnerStatusCompletedDelegate, userState)
        End Sub
        
        ''' <summary>
        ''' Blocking lookup that returns the service's String for this project id as received.
        ''' </summary>
        Public Function GetProjectNameFromUniqueID(ByVal ProjectUniqueId As String) As String Implements MelriVel.WayfindingApi.WebsiteApiSoap.GetProjectNameFromUniqueID
            Return MyBase.Channel.GetProjectNameFromUniqueID(ProjectUniqueId)
        End Function
        
        ''' <summary>
        ''' Begin half of the name lookup; pair it with EndGetProjectNameFromUniqueID.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function BeginGetProjectNameFromUniqueID(ByVal ProjectUniqueId As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult Implements MelriVel.WayfindingApi.WebsiteApiSoap.BeginGetProjectNameFromUniqueID
            Return MyBase.Channel.BeginGetProjectNameFromUniqueID(ProjectUniqueId, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' Completes the lookup and rethrows any fault from it.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function EndGetProjectNameFromUniqueID(ByVal result As System.IAsyncResult) As String Implements MelriVel.WayfindingApi.WebsiteApiSoap.EndGetProjectNameFromUniqueID
            Return MyBase.Channel.EndGetProjectNameFromUniqueID(result)
        End Function
        
        ''' <summary>
        ''' Reads the project id from slot 0, where GetProjectNameFromUniqueIDAsync put it.
        ''' </summary>
        Private Function OnBeginGetProjectNameFromUniqueID(ByVal inValues() As Object, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Dim ProjectUniqueId As String = CType(inValues(0),String)
            Return Me.BeginGetProjectNameFromUniqueID(ProjectUniqueId, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' Packs the returned String as the single results element.
        ''' </summary>
        Private Function OnEndGetProjectNameFromUniqueID(ByVal result As System.IAsyncResult) As Object()
            Dim retVal As String = Me.EndGetProjectNameFromUniqueID(result)
            Return New Object() {retVal}
        End Function
        
        ''' <summary>
        ''' Builds the typed args only when GetProjectNameFromUniqueIDCompleted has handlers.
        ''' </summary>
        Private Sub OnGetProjectNameFromUniqueIDCompleted(ByVal state As Object)
            If (Not (Me.GetProjectNameFromUniqueIDCompletedEvent) Is Nothing) Then
                Dim e As System.ServiceModel.ClientBase(Of MelriVel.WayfindingApi.WebsiteApiSoap).InvokeAsyncCompletedEventArgs = CType(state,System.ServiceModel.ClientBase(Of MelriVel.WayfindingApi.WebsiteApiSoap).InvokeAsyncCompletedEventArgs)
                RaiseEvent GetProjectNameFromUniqueIDCompleted(Me, New GetProjectNameFromUniqueIDCompletedEventArgs(e.Results, e.Error, e.Cancelled, e.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Overload that sends Nothing as the user state.
        ''' </summary>
        Public Sub GetProjectNameFromUniqueIDAsync(ByVal ProjectUniqueId As String)
            Me.GetProjectNameFromUniqueIDAsync(ProjectUniqueId, Nothing)
        End Sub
        
        ''' <summary>
        ''' Binds the adapters on first use and queues the call. The reply comes through
        ''' GetProjectNameFromUniqueIDCompleted.
        ''' </summary>
        Public Sub GetProjectNameFromUniqueIDAsync(ByVal ProjectUniqueId As String, ByVal userState As Object)
            If (Me.onBeginGetProjectNameFromUniqueIDDelegate Is Nothing) Then
                Me.onBeginGetProjectNameFromUniqueIDDelegate = AddressOf Me.OnBeginGetProjectNameFromUniqueID
            End If
            If (Me.onEndGetProjectNameFromUniqueIDDelegate Is Nothing) Then
                Me.onEndGetProjectNameFromUniqueIDDelegate = AddressOf Me.OnEndGetProjectNameFromUniqueID
            End If
            If (Me.onGetProjectNameFromUniqueIDCompletedDelegate Is Nothing) Then
                Me.onGetProjectNameFromUniqueIDCompletedDelegate = AddressOf Me.OnGetProjectNameFromUniqueIDCompleted
            End If
            ' Single-element argument array holding the project id.
            MyBase.InvokeAsync(Me.onBeginGetProjectNameFromUniqueIDDelegate, New Object() {ProjectUniqueId}, Me.onEndGetProjectNameFromUniqueIDDelegate, Me.onGetProjectNameFromUniqueIDCompletedDelegate, userState)
        End Sub
        
        ''' <summary>
        ''' Message-contract form used by the interface and hidden from code completion. The flat
        ''' overload below wraps its arguments into this request.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function GetMapImageByName(ByVal request As MelriVel.WayfindingApi.GetMapImageByNameRequest) As MelriVel.WayfindingApi.GetMapImageByNameResponse Implements MelriVel.WayfindingApi.WebsiteApiSoap.GetMapImageByName
            Return MyBase.Channel.GetMapImageByName(request)
        End Function
        
        ''' <summary>
        ''' Flat form: it fills a GetMapImageByNameRequest with the three arguments and returns
        ''' GetMapImageByNameResult, the image bytes as received, without decoding them.
        ''' </summary>
        Public Function GetMapImageByName(ByVal AuthHeader As MelriVel.WayfindingApi.AuthHeader, ByVal ProjectUniqueId As String, ByVal MapImageName As String) As Byte()
            Dim inValue As MelriVel.WayfindingApi.GetMapImageByNameRequest = New MelriVel.WayfindingApi.GetMapImageByNameRequest()
            inValue.AuthHeader = AuthHeader
            inValue.ProjectUniqueId = ProjectUniqueId
            inValue.MapImageName = MapImageName
            ' Dispatches through the interface to the message-form member, and any fault is thrown
            ' here.
            Dim retVal As MelriVel.WayfindingApi.GetMapImageByNameResponse = CType(Me,MelriVel.WayfindingApi.WebsiteApiSoap).GetMapImageByName(inValue)
            Return retVal.GetMapImageByNameResult
        End Function
        
        ''' <summary>
        ''' Interface Begin for a request the caller has already built.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function BeginGetMapImageByName(ByVal request As MelriVel.WayfindingApi.GetMapImageByNameRequest, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult Implements MelriVel.WayfindingApi.WebsiteApiSoap.BeginGetMapImageByName
            Return MyBase.Channel.BeginGetMapImageByName(request, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' Flat Begin: it builds the same request as the synchronous flat form, then calls the
        ''' interface Begin.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function BeginGetMapImageByName(ByVal AuthHeader As MelriVel.WayfindingApi.AuthHeader, ByVal ProjectUniqueId As String, ByVal MapImageName As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Dim inValue As MelriVel.WayfindingApi.GetMapImageByNameRequest = New MelriVel.WayfindingApi.GetMapImageByNameRequest()
            inValue.AuthHeader = AuthHeader
            inValue.ProjectUniqueId = ProjectUniqueId
            inValue.MapImageName = MapImageName
            Return CType(Me,MelriVel.WayfindingApi.WebsiteApiSoap).BeginGetMapImageByName(inValue, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' Interface End returning the response message. It carries a prefixed name because the
        ''' flat EndGetMapImageByName takes the same IAsyncResult and differs only in return type,
        ''' which VB does not allow between overloads.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function WayfindingApi_WebsiteApiSoap_EndGetMapImageByName(ByVal result As System.IAsyncResult) As MelriVel.WayfindingApi.GetMapImageByNameResponse Implements MelriVel.WayfindingApi.WebsiteApiSoap.EndGetMapImageByName
            Return MyBase.Channel.EndGetMapImageByName(result)
        End Function
        
        ''' <summary>
        ''' Flat End: it reaches the member above through the interface and returns only the Byte
        ''' array field.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function EndGetMapImageByName(ByVal result As System.IAsyncResult) As Byte()
            Dim retVal As MelriVel.WayfindingApi.GetMapImageByNameResponse = CType(Me,MelriVel.WayfindingApi.WebsiteApiSoap).EndGetMapImageByName(result)
            Return retVal.GetMapImageByNameResult
        End Function
        
        ''' <summary>
        ''' Unpacks slots 0 to 2 in the order GetMapImageByNameAsync built them. Swapping the two
        ''' String slots, id and image name, would not fail here.
        ''' </summary>
        Private Function OnBeginGetMapImageByName(ByVal inValues() As Object, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Dim AuthHeader As MelriVel.WayfindingApi.AuthHeader = CType(inValues(0),MelriVel.WayfindingApi.AuthHeader)
            Dim ProjectUniqueId As String = CType(inValues(1),String)
            Dim MapImageName As String = CType(inValues(2),String)
            Return Me.BeginGetMapImageByName(AuthHeader, ProjectUniqueId, MapImageName, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' Wraps the Byte array whole, so e.Results(0) is the entire image rather than its first
        ''' byte.
        ''' </summary>
        Private Function OnEndGetMapImageByName(ByVal result As System.IAsyncResult) As Object()
            Dim retVal() As Byte = Me.EndGetMapImageByName(result)
            Return New Object() {retVal}
        End Function
        
        ''' <summary>
        ''' Raises GetMapImageByNameCompleted only when someone is subscribed.
        ''' </summary>
        Private Sub OnGetMapImageByNameCompleted(ByVal state As Object)
            If (Not (Me.GetMapImageByNameCompletedEvent) Is Nothing) Then
                Dim e As System.ServiceModel.ClientBase(Of MelriVel.WayfindingApi.WebsiteApiSoap).InvokeAsyncCompletedEventArgs = CType(state,System.ServiceModel.ClientBase(Of MelriVel.WayfindingApi.WebsiteApiSoap).InvokeAsyncCompletedEventArgs)
                RaiseEvent GetMapImageByNameCompleted(Me, New GetMapImageByNameCompletedEventArgs(e.Results, e.Error, e.Cancelled, e.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Overload that sends Nothing as the user state.
        ''' </summary>
        Public Sub GetMapImageByNameAsync(ByVal AuthHeader As MelriVel.WayfindingApi.AuthHeader, ByVal ProjectUniqueId As String, ByVal MapImageName As String)
            Me.GetMapImageByNameAsync(AuthHeader, ProjectUniqueId, MapImageName, Nothing)
        End Sub
        
        ''' <summary>
        ''' Binds the adapters lazily and queues the call. The bytes arrive through
        ''' GetMapImageByNameCompleted.
        ''' </summary>
        Public Sub GetMapImageByNameAsync(ByVal AuthHeader As MelriVel.WayfindingApi.AuthHeader, ByVal ProjectUniqueId As String, ByVal MapImageName As String, ByVal userState As Object)
            If (Me.onBeginGetMapImageByNameDelegate Is Nothing) Then
                Me.onBeginGetMapImageByNameDelegate = AddressOf Me.OnBeginGetMapImageByName
            End If
            If (Me.onEndGetMapImageByNameDelegate Is Nothing) Then
                Me.onEndGetMapImageByNameDelegate = AddressOf Me.OnEndGetMapImageByName
            End If
            If (Me.onGetMapImageByNameCompletedDelegate Is Nothing) Then
                Me.onGetMapImageByNameCompletedDelegate = AddressOf Me.OnGetMapImageByNameCompleted
            End If
            ' AuthHeader, project id and image name go in positions 0, 1 and 2, which
            ' OnBeginGetMapImageByName reads by index.
            MyBase.InvokeAsync(Me.onBeginGetMapImageByNameDelegate, New Object() {AuthHeader, ProjectUniqueId, MapImageName}, Me.onEndGetMapImageByNameDelegate, Me.onGetMapImageByNameCompletedDelegate, userState)
        End Sub
        
        ''' <summary>
        ''' BuildingID is a String here, unlike the Integer BuildingID of GetMultiFloorNodeYOffsets.
        ''' The String array reply is returned unchanged.
        ''' </summary>
        Public Function GetDestinations(ByVal ProjectUniqueId As String, ByVal BuildingID As String) As String() Implements MelriVel.WayfindingApi.WebsiteApiSoap.GetDestinations
            Return MyBase.Channel.GetDestinations(ProjectUniqueId, BuildingID)
        End Function
        
        ''' <summary>
        ''' Begin half; callback runs when the destination list is ready.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function BeginGetDestinations(ByVal ProjectUniqueId As String, ByVal BuildingID As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult Implements MelriVel.WayfindingApi.WebsiteApiSoap.BeginGetDestinations
            Return MyBase.Channel.BeginGetDestinations(ProjectUniqueId, BuildingID, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' Completes the call and returns the String array or rethrows its fault.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function EndGetDestinations(ByVal result As System.IAsyncResult) As String() Implements MelriVel.WayfindingApi.WebsiteApiSoap.EndGetDestinations
            Return MyBase.Channel.EndGetDestinations(result)
        End Function
        
        ''' <summary>
        ''' Slot 0 is the project id and slot 1 the building id, both Strings, so swapping them
        ''' would not fail here.
        ''' </summary>
        Private Function OnBeginGetDestinations(ByVal inValues() As Object, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Dim ProjectUniqueId As String = CType(inValues(0),String)
            Dim BuildingID As String = CType(inValues(1),String)
            Return Me.BeginGetDestinations(ProjectUniqueId, BuildingID, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' Packs the whole destination array as e.Results(0).
        ''' </summary>
        Private Function OnEndGetDestinations(ByVal result As System.IAsyncResult) As Object()
            Dim retVal() As String = Me.EndGetDestinations(result)
            Return New Object() {retVal}
        End Function
        
        ''' <summary>
        ''' Creates typed args only when GetDestinationsCompleted has handlers.
        ''' </summary>
        Private Sub OnGetDestinationsCompleted(ByVal state As Object)
            If (Not (Me.GetDestinationsCompletedEvent) Is Nothing) Then
                Dim e As System.ServiceModel.ClientBase(Of MelriVel.WayfindingApi.WebsiteApiSoap).InvokeAsyncCompletedEventArgs = CType(state,System.ServiceModel.ClientBase(Of MelriVel.WayfindingApi.WebsiteApiSoap).InvokeAsyncCompletedEventArgs)
                RaiseEvent GetDestinationsCompleted(Me, New GetDestinationsCompletedEventArgs(e.Results, e.Error, e.Cancelled, e.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Overload that sends Nothing as the user state.
        ''' </summary>
        Public Sub GetDestinationsAsync(ByVal ProjectUniqueId As String, ByVal BuildingID As String)
            Me.GetDestinationsAsync(ProjectUniqueId, BuildingID, Nothing)
        End Sub
        
        ''' <summary>
        ''' First call binds the adapters. The list arrives through GetDestinationsCompleted.
        ''' </summary>
        Public Sub GetDestinationsAsync(ByVal ProjectUniqueId As String, ByVal BuildingID As String, ByVal userState As Object)
            If (Me.onBeginGetDestinationsDelegate Is Nothing) Then
                Me.onBeginGetDestinationsDelegate = AddressOf Me.OnBeginGetDestinations
            End If
            If (Me.onEndGetDestinationsDelegate Is Nothing) Then
                Me.onEndGetDestinationsDelegate = AddressOf Me.OnEndGetDestinations
            End If
            If (Me.onGetDestinationsCompletedDelegate Is Nothing) Then
                Me.onGetDestinationsCompletedDelegate = AddressOf Me.OnGetDestinationsCompleted
            End If
            ' Argument order here matches the indexes OnBeginGetDestinations reads.
            MyBase.InvokeAsync(Me.onBeginGetDestinationsDelegate, New Object() {ProjectUniqueId, BuildingID}, Me.onEndGetDestinationsDelegate, Me.onGetDestinationsCompletedDelegate, userState)
        End Sub
        
        ''' <summary>
        ''' Returns one String rather than an array, with DoSplitIntoGroups sent as a plain Boolean.
        ''' The reply is passed through without any parsing here.
        ''' </summary>
        Public Function GetGroupedDestinationsAndPoi(ByVal ProjectUniqueId As String, ByVal BuildingID As String, ByVal DoSplitIntoGroups As Boolean) As String Implements MelriVel.WayfindingApi.WebsiteApiSoap.GetGroupedDestinationsAndPoi
            Return MyBase.Channel.GetGroupedDestinationsAndPoi(ProjectUniqueId, BuildingID, DoSplitIntoGroups)
        End Function
        
        ''' <summary>
        ''' Begin half carrying the three contract values straight to the channel.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function BeginGetGroupedDestinationsAndPoi(ByVal ProjectUniqueId As String, ByVal BuildingID As String, ByVal DoSplitIntoGroups As Boolean, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult Implements MelriVel.WayfindingApi.WebsiteApiSoap.BeginGetGroupedDestinationsAndPoi
            Return MyBase.Channel.BeginGetGroupedDestinationsAndPoi(ProjectUniqueId, BuildingID, DoSplitIntoGroups, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' Completes the call and returns the single String or rethrows its fault.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function EndGetGroupedDestinationsAndPoi(ByVal result As System.IAsyncResult) As String Implements MelriVel.WayfindingApi.WebsiteApiSoap.EndGetGroupedDestinationsAndPoi
            Return MyBase.Channel.EndGetGroupedDestinationsAndPoi(result)
        End Function
        
        ''' <summary>
        ''' Slot 2 holds the boxed Boolean DoSplitIntoGroups, which CType unboxes back to True or
        ''' False.
        ''' </summary>
        Private Function OnBeginGetGroupedDestinationsAndPoi(ByVal inValues() As Object, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Dim ProjectUniqueId As String = CType(inValues(0),String)
            Dim BuildingID As String = CType(inValues(1),String)
            Dim DoSplitIntoGroups As Boolean = CType(inValues(2),Boolean)
            Return Me.BeginGetGroupedDestinationsAndPoi(ProjectUniqueId, BuildingID, DoSplitIntoGroups, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' Wraps the String as the single element of e.Results.
        ''' </summary>
        Private Function OnEndGetGroupedDestinationsAndPoi(ByVal result As System.IAsyncResult) As Object()
            Dim retVal As String = Me.EndGetGroupedDestinationsAndPoi(result)
            Return New Object() {retVal}
        End Function
        
        ''' <summary>
        ''' Does nothing when GetGroupedDestinationsAndPoiCompleted has no handlers.
        ''' </summary>
        Private Sub OnGetGroupedDestinationsAndPoiCompleted(ByVal state As Object)
            If (Not (Me.GetGroupedDestinationsAndPoiCompletedEvent) Is Nothing) Then
                Dim e As System.ServiceModel.ClientBase(Of MelriVel.WayfindingApi.WebsiteApiSoap).InvokeAsyncCompletedEventArgs = CType(state,System.ServiceModel.ClientBase(Of MelriVel.WayfindingApi.WebsiteApiSoap).InvokeAsyncCompletedEventArgs)
                RaiseEvent GetGroupedDestinationsAndPoiCompleted(Me, New GetGroupedDestinationsAndPoiCompletedEventArgs(e.Results, e.Error, e.Cancelled, e.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Overload that sends Nothing as the user state.
        ''' </summary>
        Public Sub GetGroupedDestinationsAndPoiAsync(ByVal ProjectUniqueId As String, ByVal BuildingID As String, ByVal DoSplitIntoGroups As Boolean)
            Me.GetGroupedDestinationsAndPoiAsync(ProjectUniqueId, BuildingID, DoSplitIntoGroups, Nothing)
        End Sub
        
        ''' <summary>
        ''' Binds the adapters lazily and queues the call. The result arrives through
        ''' GetGroupedDestinationsAndPoiCompleted.
        ''' </summary>
        Public Sub GetGroupedDestinationsAndPoiAsync(ByVal ProjectUniqueId As String, ByVal BuildingID As String, ByVal DoSplitIntoGroups As Boolean, ByVal userState As Object)
            If (Me.onBeginGetGroupedDestinationsAndPoiDelegate Is Nothing) Then
                Me.onBeginGetGroupedDestinationsAndPoiDelegate = AddressOf Me.OnBeginGetGroupedDestinationsAndPoi
            End If
            If (Me.onEndGetGroupedDestinationsAndPoiDelegate Is Nothing) Then
                Me.onEndGetGroupedDestinationsAndPoiDelegate = AddressOf Me.OnEndGetGroupedDestinationsAndPoi
            End If
            If (Me.onGetGroupedDestinationsAndPoiCompletedDelegate Is Nothing) Then
                Me.onGetGroupedDestinationsAndPoiCompletedDelegate = AddressOf Me.OnGetGroupedDestinationsAndPoiCompleted
            End If
            ' A three-slot array whose order OnBeginGetGroupedDestinationsAndPoi relies on.
            MyBase.InvokeAsync(Me.onBeginGetGroupedDestinationsAndPoiDelegate, New Object() {ProjectUniqueId, BuildingID, DoSplitIntoGroups}, Me.onEndGetGroupedDestinationsAndPoiDelegate, Me.onGetGroupedDestinationsAndPoiCompletedDelegate, userState)
        End Sub
        
        ''' <summary>
        ''' Returns one String, unlike the String array of GetDestinations, passed through without
        ''' parsing.
        ''' </summary>
        Public Function GetMapImageUrls(ByVal ProjectUniqueId As String) As String Implements MelriVel.WayfindingApi.WebsiteApiSoap.GetMapImageUrls
            Return MyBase.Channel.GetMapImageUrls(ProjectUniqueId)
        End Function
        
        ''' <summary>
        ''' Begin half; pair it with EndGetMapImageUrls on the same client.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function BeginGetMapImageUrls(ByVal ProjectUniqueId As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult Implements MelriVel.WayfindingApi.WebsiteApiSoap.BeginGetMapImageUrls
            Return MyBase.Channel.BeginGetMapImageUrls(ProjectUniqueId, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' Completes the call and returns the single String or rethrows its fault.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function EndGetMapImageUrls(ByVal result As System.IAsyncResult) As String Implements MelriVel.WayfindingApi.WebsiteApiSoap.EndGetMapImageUrls
            Return MyBase.Channel.EndGetMapImageUrls(result)
        End Function
        
        ''' <summary>
        ''' Reads the project id from slot 0.
        ''' </summary>
        Private Function OnBeginGetMapImageUrls(ByVal inValues() As Object, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Dim ProjectUniqueId As String = CType(inValues(0),String)
            Return Me.BeginGetMapImageUrls(ProjectUniqueId, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' Wraps the String as e.Results(0).
        ''' </summary>
        Private Function OnEndGetMapImageUrls(ByVal result As System.IAsyncResult) As Object()
            Dim retVal As String = Me.EndGetMapImageUrls(result)
            Return New Object() {retVal}
        End Function
        
        ''' <summary>
        ''' Builds typed args only when GetMapImageUrlsCompleted has handlers.
        ''' </summary>
        Private Sub OnGetMapImageUrlsCompleted(ByVal state As Object)
            If (Not (Me.GetMapImageUrlsCompletedEvent) Is Nothing) Then
                Dim e As System.ServiceModel.ClientBase(Of MelriVel.WayfindingApi.WebsiteApiSoap).InvokeAsyncCompletedEventArgs = CType(state,System.ServiceModel.ClientBase(Of MelriVel.WayfindingApi.WebsiteApiSoap).InvokeAsyncCompletedEventArgs)
                RaiseEvent GetMapImageUrlsCompleted(Me, New GetMapImageUrlsCompletedEventArgs(e.Results, e.Error, e.Cancelled, e.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Overload that sends Nothing as the user state.
        ''' </summary>
        Public Sub GetMapImageUrlsAsync(ByVal ProjectUniqueId As String)
            Me.GetMapImageUrlsAsync(ProjectUniqueId, Nothing)
        End Sub
        
        ''' <summary>
        ''' Binds the adapters lazily and queues the call. The reply comes through
        ''' GetMapImageUrlsCompleted.
        ''' </summary>
        Public Sub GetMapImageUrlsAsync(ByVal ProjectUniqueId As String, ByVal userState As Object)
            If (Me.onBeginGetMapImageUrlsDelegate Is Nothing) Then
                Me.onBeginGetMapImageUrlsDelegate = AddressOf Me.OnBeginGetMapImageUrls
            End If
            If (Me.onEndGetMapImageUrlsDelegate Is Nothing) Then
                Me.onEndGetMapImageUrlsDelegate = AddressOf Me.OnEndGetMapImageUrls
            End If
            If (Me.onGetMapImageUrlsCompletedDelegate Is Nothing) Then
                Me.onGetMapImageUrlsCompletedDelegate = AddressOf Me.OnGetMapImageUrlsCompleted
            End If
            ' One-slot array holding the project id.
            MyBase.InvokeAsync(Me.onBeginGetMapImageUrlsDelegate, New Object() {ProjectUniqueId}, Me.onEndGetMapImageUrlsDelegate, Me.onGetMapImageUrlsCompletedDelegate, userState)
        End Sub
        
        ''' <summary>
        ''' Returns an array of the ImageEx data type as deserialized from the reply.
        ''' </summary>
        Public Function GetPoiImages(ByVal ProjectUniqueId As String) As MelriVel.WayfindingApi.ImageEx() Implements MelriVel.WayfindingApi.WebsiteApiSoap.GetPoiImages
            Return MyBase.Channel.GetPoiImages(ProjectUniqueId)
        End Function
        
        ''' <summary>
        ''' Begin half of the image list call.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function BeginGetPoiImages(ByVal ProjectUniqueId As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult Implements MelriVel.WayfindingApi.WebsiteApiSoap.BeginGetPoiImages
            Return MyBase.Channel.BeginGetPoiImages(ProjectUniqueId, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' Completes the call and returns the ImageEx array or rethrows its fault.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function EndGetPoiImages(ByVal result As System.IAsyncResult) As MelriVel.WayfindingApi.ImageEx() Implements MelriVel.WayfindingApi.WebsiteApiSoap.EndGetPoiImages
            Return MyBase.Channel.EndGetPoiImages(result)
        End Function
        
        ''' <summary>
        ''' Reads the project id from slot 0.
        ''' </summary>
        Private Function OnBeginGetPoiImages(ByVal inValues() As Object, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Dim ProjectUniqueId As String = CType(inValues(0),String)
            Return Me.BeginGetPoiImages(ProjectUniqueId, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' Wraps the ImageEx array whole as e.Results(0).
        ''' </summary>
        Private Function OnEndGetPoiImages(ByVal result As System.IAsyncResult) As Object()
            Dim retVal() As MelriVel.WayfindingApi.ImageEx = Me.EndGetPoiImages(result)
            Return New Object() {retVal}
        End Function
        
        ''' <summary>
        ''' Raises GetPoiImagesCompleted only when someone is subscribed.
        ''' </summary>
        Private Sub OnGetPoiImagesCompleted(ByVal state As Object)
            If (Not (Me.GetPoiImagesCompletedEvent) Is Nothing) Then
                Dim e As System.ServiceModel.ClientBase(Of MelriVel.WayfindingApi.WebsiteApiSoap).InvokeAsyncCompletedEventArgs = CType(state,System.ServiceModel.ClientBase(Of MelriVel.WayfindingApi.WebsiteApiSoap).InvokeAsyncCompletedEventArgs)
                RaiseEvent GetPoiImagesCompleted(Me, New GetPoiImagesCompletedEventArgs(e.Results, e.Error, e.Cancelled, e.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Overload that sends Nothing as the user state.
        ''' </summary>
        Public Sub GetPoiImagesAsync(ByVal ProjectUniqueId As String)
            Me.GetPoiImagesAsync(ProjectUniqueId, Nothing)
        End Sub
        
        ''' <summary>
        ''' Binds the adapters on first use and queues the call. The array arrives through
        ''' GetPoiImagesCompleted.
        ''' </summary>
        Public Sub GetPoiImagesAsync(ByVal ProjectUniqueId As String, ByVal userState As Object)
            If (Me.onBeginGetPoiImagesDelegate Is Nothing) Then
                Me.onBeginGetPoiImagesDelegate = AddressOf Me.OnBeginGetPoiImages
            End If
            If (Me.onEndGetPoiImagesDelegate Is Nothing) Then
                Me.onEndGetPoiImagesDelegate = AddressOf Me.OnEndGetPoiImages
            End If
            If (Me.onGetPoiImagesCompletedDelegate Is Nothing) Then
                Me.onGetPoiImagesCompletedDelegate = AddressOf Me.OnGetPoiImagesCompleted
            End If
            ' One-slot array holding the project id for OnBeginGetPoiImages.
            MyBase.InvokeAsync(Me.onBeginGetPoiImagesDelegate, New Object() {ProjectUniqueId}, Me.onEndGetPoiImagesDelegate, Me.onGetPoiImagesCompletedDelegate, userState)
        End Sub
        
        ''' <summary>
        ''' Interface member for the message form. On the class it goes only by this prefixed name,
        ''' while through the interface it is GetMultiFloorImage. The flat overload below calls it
        ''' that way.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function WayfindingApi_WebsiteApiSoap_GetMultiFloorImage(ByVal request As MelriVel.WayfindingApi.GetMultiFloorImageRequest) As MelriVel.WayfindingApi.GetMultiFloorImageResponse Implements MelriVel.WayfindingApi.WebsiteApiSoap.GetMultiFloorImage
            Return MyBase.Channel.GetMultiFloorImage(request)
        End Function
        
        ''' <summary>
        ''' Builds a request whose only field set here is ProjectUniqueId; unlike GetPath and
        ''' GetMapImageByName, no AuthHeader is set. Returns GetMultiFloorImageResult as received.
        ''' </summary>
        Public Function GetMultiFloorImage(ByVal ProjectUniqueId As String) As Byte()
            Dim inValue As MelriVel.WayfindingApi.GetMultiFloorImageRequest = New MelriVel.WayfindingApi.GetMultiFloorImageRequest()
            inValue.ProjectUniqueId = ProjectUniqueId
            Dim retVal As MelriVel.WayfindingApi.GetMultiFloorImageResponse = CType(Me,MelriVel.WayfindingApi.WebsiteApiSoap).GetMultiFloorImage(inValue)
            Return retVal.GetMultiFloorImageResult
        End Function
        
        ''' <summary>
        ''' Interface Begin for a prebuilt request, reachable on the class only under this prefixed
        ''' name.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function WayfindingApi_WebsiteApiSoap_BeginGetMultiFloorImage(ByVal request As MelriVel.WayfindingApi.GetMultiFloorImageRequest, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult Implements MelriVel.WayfindingApi.WebsiteApiSoap.BeginGetMultiFloorImage
            Return MyBase.Channel.BeginGetMultiFloorImage(request, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' Flat Begin: it wraps the id in a new request and starts the call through the interface.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function BeginGetMultiFloorImage(ByVal ProjectUniqueId As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Dim inValue As MelriVel.WayfindingApi.GetMultiFloorImageRequest = New MelriVel.WayfindingApi.GetMultiFloorImageRequest()
            inValue.ProjectUniqueId = ProjectUniqueId
            Return CType(Me,MelriVel.WayfindingApi.WebsiteApiSoap).BeginGetMultiFloorImage(inValue, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' Interface End for the response message. The prefixed name is required because the flat
        ''' EndGetMultiFloorImage takes the same IAsyncResult and differs only in return type.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function WayfindingApi_WebsiteApiSoap_EndGetMultiFloorImage(ByVal result As System.IAsyncResult) As MelriVel.WayfindingApi.GetMultiFloorImageResponse Implements MelriVel.WayfindingApi.WebsiteApiSoap.EndGetMultiFloorImage
            Return MyBase.Channel.EndGetMultiFloorImage(result)
        End Function
        
        ''' <summary>
        ''' Flat End: it reaches the member above through the interface and returns only the Byte
        ''' array field.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function EndGetMultiFloorImage(ByVal result As System.IAsyncResult) As Byte()
            Dim retVal As MelriVel.WayfindingApi.GetMultiFloorImageResponse = CType(Me,MelriVel.WayfindingApi.WebsiteApiSoap).EndGetMultiFloorImage(result)
            Return retVal.GetMultiFloorImageResult
        End Function
        
        ''' <summary>
        ''' Reads the project id from slot 0, as GetMultiFloorImageAsync put it there.
        ''' </summary>
        Private Function OnBeginGetMultiFloorImage(ByVal inValues() As Object, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
            Dim ProjectUniqueId As String = CType(inValues(0),String)
            Return Me.BeginGetMultiFloorImage(ProjectUniqueId, callback, asyncState)
        End Function
        
        ''' <summary>
        ''' Wraps the Byte array whole as e.Results(0).
        ''' </summary>
        Private Function OnEndGetMultiFloorImage(ByVal result As System.IAsyncResult) As Object()
            Dim retVal() As Byte = Me.EndGetMultiFloorImage(result)
            Return New Object() {retVal}
        End Function
        
        ''' <summary>
        ''' Builds the typed args only when GetMultiFloorImageCompleted has handlers.
        ''' </summary>
        Private Sub OnGetMultiFloorImageCompleted(ByVal state As Object)
            If (Not (Me.GetMultiFloorImageCompletedEvent) Is Nothing) Then
                Dim e As System.ServiceModel.ClientBase(Of MelriVel.WayfindingApi.WebsiteApiSoap).InvokeAsyncCompletedEventArgs = CType(state,System.ServiceModel.ClientBase(Of MelriVel.WayfindingApi.WebsiteApiSoap).InvokeAsyncCompletedEventArgs)
                RaiseEvent GetMultiFloorImageCompleted(Me, New GetMultiFloorImageCompletedEventArgs(e.Results, e.Error, e.Cancelled, e.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Overload that sends Nothing as the user state.
        ''' </summary>
        Public Sub GetMultiFloorImageAsync(ByVal ProjectUniqueId As String)
            Me.GetMultiFloorImageAsync(ProjectUniqueId, Nothing)
        End Sub
        
        ''' <summary>
        ''' Binds the adapters lazily and queues the call. The bytes arrive through
        ''' GetMultiFloorImageCompleted with this userState.
        ''' </summary>
        Public Sub GetMultiFloorImageAsync(ByVal ProjectUniqueId As String, ByVal userState As Object)
            If (Me.onBeginGetMultiFloorImageDelegate Is Nothing) Then
                Me.onBeginGetMultiFloorImageDelegate = AddressOf Me.OnBeginGetMultiFloorImage
            End If
            If (Me.onEndGetMultiFloorImageDelegate Is Nothing) Then
                Me.onEndGetMultiFloorImageDelegate = AddressOf Me.OnEndGetMultiFloorImage
            End If
            If (Me.onGetMultiFloorImageCompletedDelegate Is Nothing) Then
                Me.onGetMultiFloorImageCompletedDelegate = AddressOf Me.OnGetMultiFloorImageCompleted
            End If
            ' One-slot array holding the project id for OnBeginGetMultiFloorImage.
            MyBase.InvokeAsync(Me.onBeginGetMultiFloorImageDelegate, New Object() {ProjectUniqueId}, Me.onEndGetMultiFloorImageDelegate, Me.onGetMultiFloorImageCompletedDelegate, userState)
        End Sub
    End Class
    
End Namespace
