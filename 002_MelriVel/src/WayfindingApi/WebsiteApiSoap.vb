' Declares the contract of the WayfindingApi SOAP service, which WCF uses to build a channel that
' turns each method call into a SOAP message and each reply back into a return value. Every remote
' operation appears three times: a blocking function, and a Begin/End pair that runs the same
' exchange asynchronously. The End call must receive the IAsyncResult that its Begin call
' returned. Most operations take plain strings, integers and booleans and return strings or string
' arrays, while GetPath, GetMapImageByName and GetMultiFloorImage pass a single request object and
' get a single response object back. All messages go through XmlSerializer, and the known-type
' lists let FloorPathInfo, Directions, CheminFloorLiftType and Object() values appear where a
' member is declared with a more general type.
Option Strict On
Option Explicit On

Imports System
Imports System.ServiceModel


Namespace WayfindingApi
    
    ''' <summary>
    ''' Namespace sets the XML namespace of every message, so it must match what the service
    ''' expects. ConfigurationName is the contract name that an endpoint in the application
    ''' configuration uses to bind to this interface, so changing one without the other breaks
    ''' endpoint lookup.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ServiceModel.ServiceContractAttribute(Namespace:="http://api.synoria.com", ConfigurationName:="WayfindingApi.WebsiteApiSoap")>  _
    Public Interface WebsiteApiSoap
        
        ''' <summary>
        ''' Action must equal the SOAP action the service dispatches on, and ReplyAction "*" accepts
        ''' a reply carrying any action. SupportFaults makes XmlSerializer also handle the fault
        ''' details declared for the operation, not only the normal body.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://api.synoria.com/ConnectionTest", ReplyAction:="*"),  _
         System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults:=true)>  _
        Function ConnectionTest() As Boolean
        
        ''' <summary>
        ''' AsyncPattern with the same Action as ConnectionTest makes WCF treat this Begin/End pair
        ''' as a second way to call that one operation, not as a separate operation. The callback
        ''' runs when the reply arrives, and asyncState comes back through the returned
        ''' IAsyncResult.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(AsyncPattern:=true, Action:="http://api.synoria.com/ConnectionTest", ReplyAction:="*")>  _
        Function BeginConnectionTest(ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
        
        ''' <summary>
        ''' Takes the IAsyncResult from BeginConnectionTest, waits for the reply if it has not yet
        ''' arrived, and returns the Boolean, or throws the error the call produced.
        ''' </summary>
        Function EndConnectionTest(ByVal result As System.IAsyncResult) As Boolean
        
        ''' <summary>
        ''' Takes no input and returns a string array; nothing in the contract fixes its length or
        ''' what each element holds.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://api.synoria.com/AA_Context", ReplyAction:="*"),  _
         System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults:=true)>  _
        Function AA_Context() As String()
        
        <System.ServiceModel.OperationContractAttribute(AsyncPattern:=true, Action:="http://api.synoria.com/AA_Context", ReplyAction:="*")>  _
        Function BeginAA_Context(ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
        
        Function EndAA_Context(ByVal result As System.IAsyncResult) As String()
        
        ''' <summary>
        ''' Passes one GetPathRequest and gets one GetPathResponse, so a new input or output means
        ''' changing those two types, not this signature. The known types let the serializer write
        ''' and read values of these four types where a member is declared more generally.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://api.synoria.com/GetPath", ReplyAction:="*"),  _
         System.ServiceModel.ServiceKnownTypeAttribute(GetType(CheminFloorLiftType)),  _
         System.ServiceModel.ServiceKnownTypeAttribute(GetType(Object())),  _
         System.ServiceModel.ServiceKnownTypeAttribute(GetType(FloorPathInfo)),  _
         System.ServiceModel.ServiceKnownTypeAttribute(GetType(Directions)),  _
         System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults:=true)>  _
        Function GetPath(ByVal request As GetPathRequest) As GetPathResponse
        
        ''' <summary>
        ''' The request object goes in with the callback and state, and EndGetPath hands back the
        ''' same GetPathResponse the blocking call returns.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(AsyncPattern:=true, Action:="http://api.synoria.com/GetPath", ReplyAction:="*")>  _
        Function BeginGetPath(ByVal request As GetPathRequest, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
        
        Function EndGetPath(ByVal result As System.IAsyncResult) As GetPathResponse
        
        ''' <summary>
        ''' BuildingID is an Integer here but a String in GetDestinations and
        ''' GetGroupedDestinationsAndPoi, so a caller holding one form must convert it before
        ''' calling the other. The four known types repeat in a different order on each operation,
        ''' which has no effect because they form an unordered set.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://api.synoria.com/GetMultiFloorNodeYOffsets", ReplyAction:="*"),  _
         System.ServiceModel.ServiceKnownTypeAttribute(GetType(Directions)),  _
         System.ServiceModel.ServiceKnownTypeAttribute(GetType(FloorPathInfo)),  _
         System.ServiceModel.ServiceKnownTypeAttribute(GetType(CheminFloorLiftType)),  _
         System.ServiceModel.ServiceKnownTypeAttribute(GetType(Object())),  _
         System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults:=true)>  _
        Function GetMultiFloorNodeYOffsets(ByVal ProjectUniqueId As String, ByVal BuildingID As Integer) As String()
        
        <System.ServiceModel.OperationContractAttribute(AsyncPattern:=true, Action:="http://api.synoria.com/GetMultiFloorNodeYOffsets", ReplyAction:="*")>  _
        Function BeginGetMultiFloorNodeYOffsets(ByVal ProjectUniqueId As String, ByVal BuildingID As Integer, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
        
        ''' <summary>
        ''' Returns the same String() as the blocking call once the reply for this IAsyncResult is
        ''' in.
        ''' </summary>
        Function EndGetMultiFloorNodeYOffsets(ByVal result As System.IAsyncResult) As String()
        
        ''' <summary>
        ''' Takes only the project's unique id and returns one string; the contract says nothing
        ''' about its format or about the reply for an unknown id.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://api.synoria.com/GetProjectOwnerStatus", ReplyAction:="*"),  _
         System.ServiceModel.ServiceKnownTypeAttribute(GetType(Directions)),  _
         System.ServiceModel.ServiceKnownTypeAttribute(GetType(CheminFloorLiftType)),  _
         System.ServiceModel.ServiceKnownTypeAttribute(GetType(FloorPathInfo)),  _
         System.ServiceModel.ServiceKnownTypeAttribute(GetType(Object())),  _
         System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults:=true)>  _
        Function GetProjectOwnerStatus(ByVal ProjectUniqueId As String) As String
        
        <System.ServiceModel.OperationContractAttribute(AsyncPattern:=true, Action:="http://api.synoria.com/GetProjectOwnerStatus", ReplyAction:="*")>  _
        Function BeginGetProjectOwnerStatus(ByVal ProjectUniqueId As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
        
        Function EndGetProjectOwnerStatus(ByVal result As System.IAsyncResult) As String
        
        ''' <summary>
        ''' Takes the same single project id as GetProjectOwnerStatus and also returns one string,
        ''' so the two calls differ only by Action.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://api.synoria.com/GetProjectNameFromUniqueID", ReplyAction:="*"),  _
         System.ServiceModel.ServiceKnownTypeAttribute(GetType(CheminFloorLiftType)),  _
         System.ServiceModel.ServiceKnownTypeAttribute(GetType(Object())),  _
         System.ServiceModel.ServiceKnownTypeAttribute(GetType(FloorPathInfo)),  _
         System.ServiceModel.ServiceKnownTypeAttribute(GetType(Directions)),  _
         System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults:=true)>  _
        Function GetProjectNameFromUniqueID(ByVal ProjectUniqueId As String) As String
        
        <System.ServiceModel.OperationContractAttribute(AsyncPattern:=true, Action:="http://api.synoria.com/GetProjectNameFromUniqueID", ReplyAction:="*")>  _
        Function BeginGetProjectNameFromUniqueID(ByVal ProjectUniqueId As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
        
        Function EndGetProjectNameFromUniqueID(ByVal result As System.IAsyncResult) As String
        
        ''' <summary>
        ''' Like GetPath, it travels as a request/response object pair. Its inputs and outputs are
        ''' therefore defined by GetMapImageByNameRequest and GetMapImageByNameResponse rather than
        ''' by parameters here.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://api.synoria.com/GetMapImageByName", ReplyAction:="*"),  _
         System.ServiceModel.ServiceKnownTypeAttribute(GetType(CheminFloorLiftType)),  _
         System.ServiceModel.ServiceKnownTypeAttribute(GetType(FloorPathInfo)),  _
         System.ServiceModel.ServiceKnownTypeAttribute(GetType(Object())),  _
         System.ServiceModel.ServiceKnownTypeAttribute(GetType(Directions)),  _
         System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults:=true)>  _
        Function GetMapImageByName(ByVal request As GetMapImageByNameRequest) As GetMapImageByNameResponse
        
        <System.ServiceModel.OperationContractAttribute(AsyncPattern:=true, Action:="http://api.synoria.com/GetMapImageByName", ReplyAction:="*")>  _
        Function BeginGetMapImageByName(ByVal request As GetMapImageByNameRequest, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
        
        Function EndGetMapImageByName(ByVal result As System.IAsyncResult) As GetMapImageByNameResponse
        
        ''' <summary>
        ''' Returns a String() keyed by project id and a string BuildingID, whereas
        ''' GetGroupedDestinationsAndPoi returns a single String whose inner structure the contract
        ''' does not describe.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://api.synoria.com/GetDestinations", ReplyAction:="*"),  _
         System.ServiceModel.ServiceKnownTypeAttribute(GetType(CheminFloorLiftType)),  _
         System.ServiceModel.ServiceKnownTypeAttribute(GetType(Directions)),  _
         System.ServiceModel.ServiceKnownTypeAttribute(GetType(Object())),  _
         System.ServiceModel.ServiceKnownTypeAttribute(GetType(FloorPathInfo)),  _
         System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults:=true)>  _
        Function GetDestinations(ByVal ProjectUniqueId As String, ByVal BuildingID As String) As String()
        
        <System.ServiceModel.OperationContractAttribute(AsyncPattern:=true, Action:="http://api.synoria.com/GetDestinations", ReplyAction:="*")>  _
        Function BeginGetDestinations(ByVal ProjectUniqueId As String, ByVal BuildingID As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
        
        Function EndGetDestinations(ByVal result As System.IAsyncResult) As String()
        
        ''' <summary>
        ''' DoSplitIntoGroups is sent as a boolean element beside the two string ids, and nothing
        ''' here states how the reply changes with it.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://api.synoria.com/GetGroupedDestinationsAndPoi", ReplyAction:="*"),  _
         System.ServiceModel.ServiceKnownTypeAttribute(GetType(CheminFloorLiftType)),  _
         System.ServiceModel.ServiceKnownTypeAttribute(GetType(FloorPathInfo)),  _
         System.ServiceModel.ServiceKnownTypeAttribute(GetType(Directions)),  _
         System.ServiceModel.ServiceKnownTypeAttribute(GetType(Object())),  _
         System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults:=true)>  _
        Function GetGroupedDestinationsAndPoi(ByVal ProjectUniqueId As String, ByVal BuildingID As String, ByVal DoSplitIntoGroups As Boolean) As String
        
        ''' <summary>
        ''' The Begin form keeps the same parameter order as the blocking call, then adds callback
        ''' and state last, as every Begin method here does.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(AsyncPattern:=true, Action:="http://api.synoria.com/GetGroupedDestinationsAndPoi", ReplyAction:="*")>  _
        Function BeginGetGroupedDestinationsAndPoi(ByVal ProjectUniqueId As String, ByVal BuildingID As String, ByVal DoSplitIntoGroups As Boolean, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
        
        Function EndGetGroupedDestinationsAndPoi(ByVal result As System.IAsyncResult) As String
        
        ''' <summary>
        ''' Returns one String rather than a String(), so whatever list the name suggests arrives
        ''' packed in a single value whose layout the contract does not describe.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://api.synoria.com/GetMapImageUrls", ReplyAction:="*"),  _
         System.ServiceModel.ServiceKnownTypeAttribute(GetType(Directions)),  _
         System.ServiceModel.ServiceKnownTypeAttribute(GetType(CheminFloorLiftType)),  _
         System.ServiceModel.ServiceKnownTypeAttribute(GetType(Object())),  _
         System.ServiceModel.ServiceKnownTypeAttribute(GetType(FloorPathInfo)),  _
         System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults:=true)>  _
        Function GetMapImageUrls(ByVal ProjectUniqueId As String) As String
        
        <System.ServiceModel.OperationContractAttribute(AsyncPattern:=true, Action:="http://api.synoria.com/GetMapImageUrls", ReplyAction:="*")>  _
        Function BeginGetMapImageUrls(ByVal ProjectUniqueId As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
        
        Function EndGetMapImageUrls(ByVal result As System.IAsyncResult) As String
        
        ''' <summary>
        ''' Returns ImageEx(), the only operation in this contract that returns an array of a custom
        ''' type rather than of String.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://api.synoria.com/GetPoiImages", ReplyAction:="*"),  _
         System.ServiceModel.ServiceKnownTypeAttribute(GetType(Object())),  _
         System.ServiceModel.ServiceKnownTypeAttribute(GetType(FloorPathInfo)),  _
         System.ServiceModel.ServiceKnownTypeAttribute(GetType(CheminFloorLiftType)),  _
         System.ServiceModel.ServiceKnownTypeAttribute(GetType(Directions)),  _
         System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults:=true)>  _
        Function GetPoiImages(ByVal ProjectUniqueId As String) As ImageEx()
        
        <System.ServiceModel.OperationContractAttribute(AsyncPattern:=true, Action:="http://api.synoria.com/GetPoiImages", ReplyAction:="*")>  _
        Function BeginGetPoiImages(ByVal ProjectUniqueId As String, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
        
        ''' <summary>
        ''' ImageEx() is deserialized from the reply only when this End call runs, so a bad reply
        ''' surfaces here and not in BeginGetPoiImages.
        ''' </summary>
        Function EndGetPoiImages(ByVal result As System.IAsyncResult) As ImageEx()
        
        ''' <summary>
        ''' Uses a request/response object pair like GetPath and GetMapImageByName, and it carries
        ''' the same four known types as every other operation except ConnectionTest and AA_Context.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(Action:="http://api.synoria.com/GetMultiFloorImage", ReplyAction:="*"),  _
         System.ServiceModel.ServiceKnownTypeAttribute(GetType(Object())),  _
         System.ServiceModel.ServiceKnownTypeAttribute(GetType(FloorPathInfo)),  _
         System.ServiceModel.ServiceKnownTypeAttribute(GetType(Directions)),  _
         System.ServiceModel.ServiceKnownTypeAttribute(GetType(CheminFloorLiftType)),  _
         System.ServiceModel.XmlSerializerFormatAttribute(SupportFaults:=true)>  _
        Function GetMultiFloorImage(ByVal request As GetMultiFloorImageRequest) As GetMultiFloorImageResponse
        
        ''' <summary>
        ''' Begin form of GetMultiFloorImage. The request object is sent as given, and the result is
        ''' collected with EndGetMultiFloorImage.
        ''' </summary>
        <System.ServiceModel.OperationContractAttribute(AsyncPattern:=true, Action:="http://api.synoria.com/GetMultiFloorImage", ReplyAction:="*")>  _
        Function BeginGetMultiFloorImage(ByVal request As GetMultiFloorImageRequest, ByVal callback As System.AsyncCallback, ByVal asyncState As Object) As System.IAsyncResult
        
        ''' <summary>
        ''' Takes the IAsyncResult from BeginGetMultiFloorImage and returns the same
        ''' GetMultiFloorImageResponse the blocking call would.
        ''' </summary>
        Function EndGetMultiFloorImage(ByVal result As System.IAsyncResult) As GetMultiFloorImageResponse
        
    End Interface
    
End Namespace
