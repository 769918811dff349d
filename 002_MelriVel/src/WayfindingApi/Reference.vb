' Defines the XML-serializable data classes, SOAP message contracts and completion-argument
' classes that a client uses to talk to a wayfinding web service. A caller fills an AuthHeader and
' places it in a request message. The message puts that header into the SOAP header and writes the
' other fields, in their declared order, inside a wrapper element. The matching response message
' carries a single result member. For calls made asynchronously, each completion class receives
' the raw results array and exposes its first element, typed, through Result. The data classes
' share no state: each owns its backing fields and raises its own PropertyChanged event from every
' setter.
Option Strict On
Option Explicit On


Namespace WayfindingApi
    
    ''' <summary>
    ''' Header block sent with the service calls that declare it as a MessageHeader. Its six
    ''' elements are written in the order set by their Order values, and any extra XML attributes
    ''' found on the incoming element are kept in AnyAttr.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.34234"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://api.routeguide.example"),  _
     System.Serializable()>  _
    Public Class AuthHeader
        Inherits Object
        Implements System.ComponentModel.INotifyPropertyChanged
        
        Private userNameField As String
        
        Private passwordField As String
        
        Private apiKeyField As String
        
        ''' <summary>
        ''' isManager, isKiosk and LimitToAccessibleRoutes are held as strings, so whatever text is
        ''' assigned goes onto the wire unchanged. Nothing in this class parses, validates or
        ''' normalises that text.
        ''' </summary>
        Private isManagerField As String
        
        Private isKioskField As String
        
        Private limitToAccessibleRoutesField As String
        
        ''' <summary>
        ''' Holds XML attributes on the header element that match no declared member, so they
        ''' survive a read-then-write round trip instead of being dropped.
        ''' </summary>
        Private anyAttrField() As System.Xml.XmlAttribute
        
        ''' <summary>
        ''' Once one serialized member carries an Order, XmlSerializer expects every serialized
        ''' element member of the type to carry one, and it writes elements in ascending Order.
        ''' Adding a property without an Order, or renumbering, changes or breaks the element
        ''' sequence sent to the service.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Order:=0)>  _
        Public Property UserName() As String
            Get
                Return Me.userNameField
            End Get
            Set
                Me.userNameField = value
                ' The setter stores the value first and then raises the event, so a handler
                ' reading UserName sees the new value. The event is raised even when the value did
                ' not change.
                Me.RaisePropertyChanged("UserName")
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(Order:=1)>  _
        Public Property Password() As String
            Get
                Return Me.passwordField
            End Get
            Set
                Me.passwordField = value
                Me.RaisePropertyChanged("Password")
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(Order:=2)>  _
        Public Property ApiKey() As String
            Get
                Return Me.apiKeyField
            End Get
            Set
                Me.apiKeyField = value
                Me.RaisePropertyChanged("ApiKey")
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(Order:=3)>  _
        Public Property isManager() As String
            Get
                Return Me.isManagerField
            End Get
            Set
                Me.isManagerField = value
                Me.RaisePropertyChanged("isManager")
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(Order:=4)>  _
        Public Property isKiosk() As String
            Get
                Return Me.isKioskField
            End Get
            Set
                Me.isKioskField = value
                Me.RaisePropertyChanged("isKiosk")
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(Order:=5)>  _
        Public Property LimitToAccessibleRoutes() As String
            Get
                Return Me.limitToAccessibleRoutesField
            End Get
            Set
                Me.limitToAccessibleRoutesField = value
                Me.RaisePropertyChanged("LimitToAccessibleRoutes")
            End Set
        End Property
        
        ''' <summary>
        ''' An empty array and Nothing both mean no extra attributes. On deserialization, only
        ''' attributes not mapped to another member land here.
        ''' </summary>
        <System.Xml.Serialization.XmlAnyAttributeAttribute()>  _
        Public Property AnyAttr() As System.Xml.XmlAttribute()
            Get
                Return Me.anyAttrField
            End Get
            Set
                Me.anyAttrField = value
                Me.RaisePropertyChanged("AnyAttr")
            End Set
        End Property
        
        ''' <summary>
        ''' RaiseEvent does nothing when no handler is attached, so the setters work the same
        ''' whether or not anything is bound.
        ''' </summary>
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        ''' <summary>
        ''' The string passed must match the property's declared name exactly. A misspelt name
        ''' leaves data-binding listeners looking for a property that does not exist, so the UI will
        ''' not refresh.
        ''' </summary>
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class
    
    ''' <summary>
    ''' Image record with a display name, a file name, a path and the raw bytes. It is the element
    ''' type returned by the GetPoiImages completion.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.34234"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://api.routeguide.example"),  _
     System.Serializable()>  _
    Public Class ImageEx
        Inherits Object
        Implements System.ComponentModel.INotifyPropertyChanged
        
        Private nameField As String
        
        Private imageNameField As String
        
        Private imagePathField As String
        
        ''' <summary>
        ''' Owned by whoever assigns it. The setter stores the array reference as given, so later
        ''' changes to that array by the caller show up here.
        ''' </summary>
        Private imageDataField() As Byte
        
        <System.Xml.Serialization.XmlElementAttribute(Order:=0)>  _
        Public Property Name() As String
            Get
                Return Me.nameField
            End Get
            Set
                Me.nameField = value
                Me.RaisePropertyChanged("Name")
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(Order:=1)>  _
        Public Property ImageName() As String
            Get
                Return Me.imageNameField
            End Get
            Set
                Me.imageNameField = value
                Me.RaisePropertyChanged("ImageName")
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(Order:=2)>  _
        Public Property ImagePath() As String
            Get
                Return Me.imagePathField
            End Get
            Set
                Me.imagePathField = value
                Me.RaisePropertyChanged("ImagePath")
            End Set
        End Property
        
        ''' <summary>
        ''' base64Binary makes the serializer write the bytes as Base64 text. Every 3 bytes become 4
        ''' characters, so a 300-byte image travels as 400 characters. Nothing in this class checks
        ''' the image format.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(DataType:="base64Binary", Order:=3)>  _
        Public Property ImageData() As Byte()
            Get
                Return Me.imageDataField
            End Get
            Set
                Me.imageDataField = value
                Me.RaisePropertyChanged("ImageData")
            End Set
        End Property
        
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class
    
    ''' <summary>
    ''' Pairs the integers sFloorNum and eFloorNum with the kind of vertical connection between
    ''' them. Unset integers stay 0 and LiftType stays at the enum's first member.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.34234"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://api.routeguide.example"),  _
     System.Serializable()>  _
    Public Class CheminFloorLiftType
        Inherits Object
        Implements System.ComponentModel.INotifyPropertyChanged
        
        Private sFloorNumField As Integer
        
        Private eFloorNumField As Integer
        
        ''' <summary>
        ''' A new instance reports Elevator here, because Elevator is the member with underlying
        ''' value 0, the default of an enum field.
        ''' </summary>
        Private liftTypeField As VerticalLiftTypes
        
        <System.Xml.Serialization.XmlElementAttribute(Order:=0)>  _
        Public Property sFloorNum() As Integer
            Get
                Return Me.sFloorNumField
            End Get
            Set
                Me.sFloorNumField = value
                Me.RaisePropertyChanged("sFloorNum")
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(Order:=1)>  _
        Public Property eFloorNum() As Integer
            Get
                Return Me.eFloorNumField
            End Get
            Set
                Me.eFloorNumField = value
                Me.RaisePropertyChanged("eFloorNum")
            End Set
        End Property
        
        ''' <summary>
        ''' Written as the member's name, so a value outside the declared members cannot be
        ''' serialized and causes the serializer to throw.
        ''' </summary>
        <System.Xml.Serialization.XmlElementAttribute(Order:=2)>  _
        Public Property LiftType() As VerticalLiftTypes
            Get
                Return Me.liftTypeField
            End Get
            Set
                Me.liftTypeField = value
                Me.RaisePropertyChanged("LiftType")
            End Set
        End Property
        
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class
    
    ''' <summary>
    ''' The kinds of way between floors. The names travel as text, so they must match the service's.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.34234"),  _
     System.SerializableAttribute(),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://api.routeguide.example")>  _
    Public Enum VerticalLiftTypes
        
        ''' <summary>
        ''' Members take 0, 1 and 2 in declaration order. Reordering them changes numeric values
        ''' held in memory but not the names written to XML.
        ''' </summary>
        Elevator
        
        Stairs
        
        Escalator
    End Enum
    
    ''' <summary>
    ''' Text result paired with a flag from the service. The flag is a real Boolean, so it
    ''' serializes as the XML boolean literals and defaults to False on a new instance.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.34234"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://api.routeguide.example"),  _
     System.Serializable()>  _
    Public Class Directions
        Inherits Object
        Implements System.ComponentModel.INotifyPropertyChanged
        
        Private textField As String
        
        Private isSingleElevatorPathUsedField As Boolean
        
        <System.Xml.Serialization.XmlElementAttribute(Order:=0)>  _
        Public Property Text() As String
            Get
                Return Me.textField
            End Get
            Set
                Me.textField = value
                Me.RaisePropertyChanged("Text")
            End Set
        End Property
        
        <System.Xml.Serialization.XmlElementAttribute(Order:=1)>  _
        Public Property isSingleElevatorPathUsed() As Boolean
            Get
                Return Me.isSingleElevatorPathUsedField
            End Get
            Set
                Me.isSingleElevatorPathUsedField = value
                Me.RaisePropertyChanged("isSingleElevatorPathUsed")
            End Set
        End Property
        
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class
    
    ''' <summary>
    ''' One floor's entry: an integer floor number and an ordered list of node strings, kept in the
    ''' order the service sent them.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Xml", "4.0.30319.34234"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Xml.Serialization.XmlTypeAttribute([Namespace]:="http://api.routeguide.example"),  _
     System.Serializable()>  _
    Public Class FloorPathInfo
        Inherits Object
        Implements System.ComponentModel.INotifyPropertyChanged
        
        Private floorNumberField As Integer
        
        Private pathNodesField() As String
        
        <System.Xml.Serialization.XmlElementAttribute(Order:=0)>  _
        Public Property FloorNumber() As Integer
            Get
                Return Me.floorNumberField
            End Get
            Set
                Me.floorNumberField = value
                Me.RaisePropertyChanged("FloorNumber")
            End Set
        End Property
        
        ''' <summary>
        ''' XmlArray writes a wrapper element with one child element per string. A Nothing array
        ''' omits the wrapper entirely, while an empty array writes an empty wrapper, so the two are
        ''' distinguishable on the wire.
        ''' </summary>
        <System.Xml.Serialization.XmlArrayAttribute(Order:=1)>  _
        Public Property PathNodes() As String()
            Get
                Return Me.pathNodesField
            End Get
            Set
                Me.pathNodesField = value
                Me.RaisePropertyChanged("PathNodes")
            End Set
        End Property
        
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class
    
    
    ''' <summary>
    ''' Request message for the GetPath operation. IsWrapped makes the body members appear inside a
    ''' GetPath element in the service namespace, and Order fixes the sequence the service reads
    ''' them in.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(WrapperName:="GetPath", WrapperNamespace:="http://api.routeguide.example", IsWrapped:=true)>  _
    Public Class GetPathRequest
        
        ''' <summary>
        ''' Declared as a MessageHeader, so the credentials travel in the SOAP header rather than in
        ''' the body. Leaving this Nothing sends the request with no header element.
        ''' </summary>
        <System.ServiceModel.MessageHeaderAttribute([Namespace]:="http://api.routeguide.example")>  _
        Public AuthHeader As AuthHeader
        
        <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="http://api.routeguide.example", Order:=0)>  _
        Public ProjectUniqueId As String
        
        <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="http://api.routeguide.example", Order:=1)>  _
        Public BuildingIdNum As String
        
        ''' <summary>
        ''' StartFloor and EndFloor are plain integers with no range check here. An unset floor is
        ''' sent as 0.
        ''' </summary>
        <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="http://api.routeguide.example", Order:=2)>  _
        Public StartFloor As Integer
        
        <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="http://api.routeguide.example", Order:=3)>  _
        Public StartLocation As String
        
        <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="http://api.routeguide.example", Order:=4)>  _
        Public EndFloor As Integer
        
        <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="http://api.routeguide.example", Order:=5)>  _
        Public EndLocation As String
        
        ''' <summary>
        ''' Sent as an XML boolean. When left unset it goes out as False.
        ''' </summary>
        <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="http://api.routeguide.example", Order:=6)>  _
        Public DoReturnOffsetNodes As Boolean
        
        ''' <summary>
        ''' Leaves every field at its type default (Nothing for strings and the header, 0 for
        ''' floors, False for the flag) so the fields can be filled in one by one.
        ''' </summary>
        Public Sub New()
            MyBase.New
        End Sub
        
        ''' <summary>
        ''' Each parameter shares its name with a field, and Visual Basic names ignore case. The Me.
        ''' prefix is what directs each assignment at the field; without it the parameter would
        ''' simply be assigned to itself.
        ''' </summary>
        Public Sub New(ByVal AuthHeader As AuthHeader, ByVal ProjectUniqueId As String, ByVal BuildingIdNum As String, ByVal StartFloor As Integer, ByVal StartLocation As String, ByVal EndFloor As Integer, ByVal EndLocation As String, ByVal DoReturnOffsetNodes As Boolean)
            MyBase.New
            Me.AuthHeader = AuthHeader
            Me.ProjectUniqueId = ProjectUniqueId
            Me.BuildingIdNum = BuildingIdNum
            Me.StartFloor = StartFloor
            Me.StartLocation = StartLocation
            Me.EndFloor = EndFloor
            Me.EndLocation = EndLocation
            Me.DoReturnOffsetNodes = DoReturnOffsetNodes
        End Sub
    End Class
    
    ''' <summary>
    ''' Response message for GetPath. The only body member is read from inside a GetPathResponse
    ''' wrapper element.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(WrapperName:="GetPathResponse", WrapperNamespace:="http://api.routeguide.example", IsWrapped:=true)>  _
    Public Class GetPathResponse
        
        ''' <summary>
        ''' Items are typed Object, so a caller must test or cast each element before using it. The
        ''' array may be Nothing if the response carried no result element.
        ''' </summary>
        <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="http://api.routeguide.example", Order:=0)>  _
        Public GetPathResult() As Object
        
        Public Sub New()
            MyBase.New
        End Sub
        
        ''' <summary>
        ''' Stores the array reference as passed. It is not copied.
        ''' </summary>
        Public Sub New(ByVal GetPathResult() As Object)
            MyBase.New
            Me.GetPathResult = GetPathResult
        End Sub
    End Class
    
    ''' <summary>
    ''' Request message for fetching a map image by name. The AuthHeader travels in the SOAP header,
    ''' and the project id and image name travel in the body, in that order.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(WrapperName:="GetMapImageByName", WrapperNamespace:="http://api.routeguide.example", IsWrapped:=true)>  _
    Public Class GetMapImageByNameRequest
        
        <System.ServiceModel.MessageHeaderAttribute([Namespace]:="http://api.routeguide.example")>  _
        Public AuthHeader As AuthHeader
        
        <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="http://api.routeguide.example", Order:=0)>  _
        Public ProjectUniqueId As String
        
        <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="http://api.routeguide.example", Order:=1)>  _
        Public MapImageName As String
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal AuthHeader As AuthHeader, ByVal ProjectUniqueId As String, ByVal MapImageName As String)
            MyBase.New
            Me.AuthHeader = AuthHeader
            Me.ProjectUniqueId = ProjectUniqueId
            Me.MapImageName = MapImageName
        End Sub
    End Class
    
    ''' <summary>
    ''' Response message whose single body member is the image content, read from inside a
    ''' GetMapImageByNameResponse wrapper.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(WrapperName:="GetMapImageByNameResponse", WrapperNamespace:="http://api.routeguide.example", IsWrapped:=true)>  _
    Public Class GetMapImageByNameResponse
        
        ''' <summary>
        ''' The bytes are carried as Base64 text and decoded back into a Byte array on receipt. For
        ''' example, 8 characters of Base64 without padding decode to 6 bytes.
        ''' </summary>
        <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="http://api.routeguide.example", Order:=0),  _
         System.Xml.Serialization.XmlElementAttribute(DataType:="base64Binary")>  _
        Public GetMapImageByNameResult() As Byte
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal GetMapImageByNameResult() As Byte)
            MyBase.New
            Me.GetMapImageByNameResult = GetMapImageByNameResult
        End Sub
    End Class
    
    ''' <summary>
    ''' Unlike the other request messages here, this one declares no AuthHeader member, so the call
    ''' sends only the project id and no credentials header.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ServiceModel.MessageContractAttribute(WrapperName:="GetMultiFloorImage", WrapperNamespace:="http://api.routeguide.example", IsWrapped:=true)>  _
    Public Class GetMultiFloorImageRequest
        
        <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="http://api.routeguide.example", Order:=0)>  _
        Public ProjectUniqueId As String
        
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal ProjectUniqueId As String)
            MyBase.New
            Me.ProjectUniqueId = ProjectUniqueId
        End Sub
    End Class
    
    ''' <summary>
    ''' Response for the multi-floor image call. Like the map image response, its one member is a
    ''' Base64-encoded byte array.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.ServiceModel.MessageContractAttribute(WrapperName:="GetMultiFloorImageResponse", WrapperNamespace:="http://api.routeguide.example", IsWrapped:=true)>  _
    Public Class GetMultiFloorImageResponse
        
        <System.ServiceModel.MessageBodyMemberAttribute([Namespace]:="http://api.routeguide.example", Order:=0),  _
         System.Xml.Serialization.XmlElementAttribute(DataType:="base64Binary")>  _
        Public GetMultiFloorImageResult() As Byte
        
        Public Sub New()
            MyBase.New
        End Sub
        
        ''' <summary>
        ''' Keeps the array reference as given. A Nothing argument leaves Result empty rather than
        ''' failing here.
        ''' </summary>
        Public Sub New(ByVal GetMultiFloorImageResult() As Byte)
            MyBase.New
            Me.GetMultiFloorImageResult = GetMultiFloorImageResult
        End Sub
    End Class
    
    ''' <summary>
    ''' Passed to the completion handler of the asynchronous connection test. It holds the raw
    ''' results array until Result is read.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute()>  _
    Public Class ConnectionTestCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        ''' <summary>
        ''' Raw output of the completed call. Only index 0 is ever read.
        ''' </summary>
        Private results() As Object
        
        ''' <summary>
        ''' Exception, cancelled and userState go to AsyncCompletedEventArgs, which backs the Error,
        ''' Cancelled and UserState properties. This class keeps only the results array.
        ''' </summary>
        Public Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property Result() As Boolean
            Get
                ' Throws before the results are touched: InvalidOperationException if the call was
                ' cancelled, or a TargetInvocationException wrapping Error if the call failed.
                ' This stops a failed call from being read as a valid answer.
                Me.RaiseExceptionIfNecessary
                ' Option Strict On forbids implicit narrowing from Object, so the explicit CType
                ' is needed. An element that cannot become a Boolean throws InvalidCastException,
                ' and a Nothing or empty results array fails at the index.
                Return CType(Me.results(0),Boolean)
            End Get
        End Property
    End Class
    
    ''' <summary>
    ''' Completion arguments whose Result is a string array taken from the first results element.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute()>  _
    Public Class AA_ContextCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Public Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property Result() As String()
            Get
                Me.RaiseExceptionIfNecessary
                ' The element must already be a String array, because an array conversion does not
                ' convert element by element. Any other runtime type raises InvalidCastException.
                Return CType(Me.results(0),String())
            End Get
        End Property
    End Class
    
    ''' <summary>
    ''' Completion arguments for the asynchronous GetPath call. Result hands back the same untyped
    ''' Object array that GetPathResponse carries.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute()>  _
    Public Class GetPathCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Public Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property Result() As Object()
            Get
                Me.RaiseExceptionIfNecessary
                ' Returns the array itself, not a copy, so changes the handler makes to its items
                ' are visible to anyone else holding this instance.
                Return CType(Me.results(0),Object())
            End Get
        End Property
    End Class
    
    ''' <summary>
    ''' Completion arguments whose Result is a string array. Reading it repeats the same error and
    ''' cancellation check as the other completion classes.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute()>  _
    Public Class GetMultiFloorNodeYOffsetsCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Public Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property Result() As String()
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),String())
            End Get
        End Property
    End Class
    
    ''' <summary>
    ''' Completion arguments whose Result is a single string, converted from results element 0 after
    ''' the error check passes.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute()>  _
    Public Class GetProjectOwnerStatusCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Public Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property Result() As String
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),String)
            End Get
        End Property
    End Class
    
    ''' <summary>
    ''' Completion arguments for a call returning one string. A Nothing element comes back as
    ''' Nothing rather than throwing.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute()>  _
    Public Class GetProjectNameFromUniqueIDCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Public Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property Result() As String
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),String)
            End Get
        End Property
    End Class
    
    ''' <summary>
    ''' Completion arguments for the asynchronous map image call. Result returns the decoded image
    ''' bytes.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute()>  _
    Public Class GetMapImageByNameCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Public Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property Result() As Byte()
            Get
                Me.RaiseExceptionIfNecessary
                ' Returns the stored array reference. The handler receives the same bytes object,
                ' with no copy made.
                Return CType(Me.results(0),Byte())
            End Get
        End Property
    End Class
    
    ''' <summary>
    ''' Completion arguments whose Result is a string array. Each read of Result re-runs the error
    ''' check, so reading it in a failed completion throws every time.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute()>  _
    Public Class GetDestinationsCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Public Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property Result() As String()
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),String())
            End Get
        End Property
    End Class
    
    ''' <summary>
    ''' Completion arguments whose Result is one string. The string is returned as received; nothing
    ''' here splits or parses it.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute()>  _
    Public Class GetGroupedDestinationsAndPoiCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Public Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property Result() As String
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),String)
            End Get
        End Property
    End Class
    
    ''' <summary>
    ''' Completion arguments whose Result is a single string. As with the other string results, the
    ''' error check runs before element 0 is converted.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute()>  _
    Public Class GetMapImageUrlsCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Public Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property Result() As String
            Get
                Me.RaiseExceptionIfNecessary
                Return CType(Me.results(0),String)
            End Get
        End Property
    End Class
    
    ''' <summary>
    ''' Completion arguments whose Result is an array of ImageEx records, each carrying its own
    ''' name, path and bytes.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute()>  _
    Public Class GetPoiImagesCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Public Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property Result() As ImageEx()
            Get
                Me.RaiseExceptionIfNecessary
                ' The element must already be an ImageEx array. The cast does not build new
                ' records, so the handler gets the deserialized instances themselves.
                Return CType(Me.results(0),ImageEx())
            End Get
        End Property
    End Class
    
    ''' <summary>
    ''' Completion arguments for the asynchronous multi-floor image call, mirroring the synchronous
    ''' GetMultiFloorImageResponse.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute()>  _
    Public Class GetMultiFloorImageCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs
        
        Private results() As Object
        
        Public Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
            Me.results = results
        End Sub
        
        Public ReadOnly Property Result() As Byte()
            Get
                Me.RaiseExceptionIfNecessary
                ' Throws before returning if the call was cancelled or failed. Otherwise it
                ' returns the first results element as bytes, and a Nothing element comes back as
                ' Nothing.
                Return CType(Me.results(0),Byte())
            End Get
        End Property
    End Class
End Namespace
