' Provides a client for a SOAP activation service: a caller passes four strings (vCompany,
' vLicenseKey, vUserName, vCode) and gets back a result object. The four-string
' ReturnActivationCode overload puts those strings into a request body and wraps it in a request.
' It then sends the request through the channel of the ClientBase and unwraps the result from the
' body of the response. The data-contract classes keep XML elements they do not recognise in
' ExtensionData, so those elements are written back out on reserialisation. Their property setters
' raise PropertyChanged only when the stored value actually changes.
Imports System.CodeDom.Compiler
Imports System.ComponentModel
Imports System.Runtime.Serialization
Imports System.ServiceModel


Namespace iLinkProjectActivate
    
    ''' <summary>
    ''' Holds the service reply. Members without an Order sort before ordered ones, so on the wire
    ''' Result comes first, then NotActivatedList (Order 1), then ActivationCode (Order 2).
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.SerializableAttribute(),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="ReturnActivationCodeResult", [Namespace]:="http://www.talnotec.fi/")>  _
    Public Class ReturnActivationCodeResult
        Inherits Object
        Implements System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged
        
        ''' <summary>
        ''' NonSerialized stops Serializable-style formatters from storing this field; the
        ''' data-contract serializer reaches it only through the ExtensionData property.
        ''' </summary>
        <System.NonSerializedAttribute()>  _
        Private extensionDataField As System.Runtime.Serialization.ExtensionDataObject
        
        Private ResultField As pniResult
        
        ''' <summary>
        ''' OptionalField lets formatter deserialisation of an older stream succeed when this field
        ''' is absent from that stream.
        ''' </summary>
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private NotActivatedListField As ArrayOfCiNotFreeLicense
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private ActivationCodeField As String
        
        ''' <summary>
        ''' The data-contract serializer puts unknown incoming elements here and writes them again
        ''' when serialising, so extra fields from the server survive a round trip. Browsable(false)
        ''' keeps this property out of property grids.
        ''' </summary>
        <Global.System.ComponentModel.BrowsableAttribute(false)>  _
        Public Property ExtensionData() As System.Runtime.Serialization.ExtensionDataObject Implements System.Runtime.Serialization.IExtensibleDataObject.ExtensionData
            Get
                Return Me.extensionDataField
            End Get
            Set
                Me.extensionDataField = value
            End Set
        End Property
        
        ''' <summary>
        ''' IsRequired makes deserialisation fail when the reply has no Result element.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true)>  _
        Public Property Result() As pniResult
            Get
                Return Me.ResultField
            End Get
            Set
                ' The comparison uses Equals, so setting a value equal to the current one raises
                ' no event.
                If (Me.ResultField.Equals(value) <> true) Then
                    Me.ResultField = value
                    Me.RaisePropertyChanged("Result")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' EmitDefaultValue false leaves the element out of the XML when the list is Nothing.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=1)>  _
        Public Property NotActivatedList() As ArrayOfCiNotFreeLicense
            Get
                Return Me.NotActivatedListField
            End Get
            Set
                ' The comparison is by reference: a different list instance counts as a change
                ' even when its contents match, and the same instance never does.
                If (Object.ReferenceEquals(Me.NotActivatedListField, value) <> true) Then
                    Me.NotActivatedListField = value
                    Me.RaisePropertyChanged("NotActivatedList")
                End If
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=2)>  _
        Public Property ActivationCode() As String
            Get
                Return Me.ActivationCodeField
            End Get
            Set
                ' ReferenceEquals on strings means that two equal strings held in separate
                ' instances still count as a change and raise PropertyChanged.
                If (Object.ReferenceEquals(Me.ActivationCodeField, value) <> true) Then
                    Me.ActivationCodeField = value
                    Me.RaisePropertyChanged("ActivationCode")
                End If
            End Set
        End Property
        
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        ''' <summary>
        ''' The event runs synchronously on the thread that called the setter. Being Protected lets
        ''' derived classes raise it for their own members.
        ''' </summary>
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class
    
    ''' <summary>
    ''' This data contract has a Program string and a required Right integer. Neither has an Order,
    ''' so the serializer sorts them alphabetically and writes Program before Right.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.Runtime.Serialization", "4.0.0.0"),  _
     System.SerializableAttribute(),  _
     System.Runtime.Serialization.DataContractAttribute(Name:="ciNotFreeLicense", [Namespace]:="http://www.talnotec.fi/")>  _
    Public Class ciNotFreeLicense
        Inherits Object
        Implements System.Runtime.Serialization.IExtensibleDataObject, System.ComponentModel.INotifyPropertyChanged
        
        <System.NonSerializedAttribute()>  _
        Private extensionDataField As System.Runtime.Serialization.ExtensionDataObject
        
        <System.Runtime.Serialization.OptionalFieldAttribute()>  _
        Private ProgramField As String
        
        Private RightField As Integer
        
        <Global.System.ComponentModel.BrowsableAttribute(false)>  _
        Public Property ExtensionData() As System.Runtime.Serialization.ExtensionDataObject Implements System.Runtime.Serialization.IExtensibleDataObject.ExtensionData
            Get
                Return Me.extensionDataField
            End Get
            Set
                Me.extensionDataField = value
            End Set
        End Property
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false)>  _
        Public Property Program() As String
            Get
                Return Me.ProgramField
            End Get
            Set
                If (Object.ReferenceEquals(Me.ProgramField, value) <> true) Then
                    Me.ProgramField = value
                    Me.RaisePropertyChanged("Program")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' Right is required and keeps the default EmitDefaultValue, so a value of 0 is still
        ''' written as an element.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(IsRequired:=true)>  _
        Public Property Right() As Integer
            Get
                Return Me.RightField
            End Get
            Set
                If (Me.RightField.Equals(value) <> true) Then
                    Me.RightField = value
                    Me.RaisePropertyChanged("Right")
                End If
            End Set
        End Property
        
        Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
        
        Protected Sub RaisePropertyChanged(ByVal propertyName As String)
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(propertyName))
        End Sub
    End Class
    
    ''' <summary>
    ''' These are the request fields as public members. Orders 0 to 3 fix the element sequence
    ''' vCompany, vLicenseKey, vUserName, vCode. A field left as Nothing is left out of the message
    ''' rather than sent as nil.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0"),  _
     System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced),  _
     System.Runtime.Serialization.DataContractAttribute([Namespace]:="http://www.talnotec.fi/")>  _
    Public Class ReturnActivationCodeRequestBody
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=0)>  _
        Public vCompany As String
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=1)>  _
        Public vLicenseKey As String
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=2)>  _
        Public vUserName As String
        
        <System.Runtime.Serialization.DataMemberAttribute(EmitDefaultValue:=false, Order:=3)>  _
        Public vCode As String
        
        ''' <summary>
        ''' The four-string client overload uses this constructor and then fills the fields one by
        ''' one.
        ''' </summary>
        Public Sub New()
            MyBase.New
        End Sub
        
        Public Sub New(ByVal vCompany As String, ByVal vLicenseKey As String, ByVal vUserName As String, ByVal vCode As String)
            MyBase.New
            Me.vCompany = vCompany
            Me.vLicenseKey = vLicenseKey
            Me.vUserName = vUserName
            Me.vCode = vCode
        End Sub
    End Class
    
    ''' <summary>
    ''' ClientBase owns the channel to the service and creates it for the interface named in its
    ''' type argument; each call below goes through that channel.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "4.0.0.0")>  _
    Public Class iLinkProjectActivateSoapClient
        Inherits System.ServiceModel.ClientBase(Of GalteDor.iLinkProjectActivate.iLinkProjectActivateSoap)
        Implements GalteDor.iLinkProjectActivate.iLinkProjectActivateSoap
        
        ''' <summary>
        ''' Reads the endpoint for this contract from configuration; ClientBase throws when the
        ''' configuration has no endpoint for the contract or more than one.
        ''' </summary>
        Public Sub New()
            MyBase.New
        End Sub
        
        ''' <summary>
        ''' Selects the configured endpoint with this name when the configuration has several.
        ''' </summary>
        Public Sub New(ByVal endpointConfigurationName As String)
            MyBase.New(endpointConfigurationName)
        End Sub
        
        ''' <summary>
        ''' Uses the named endpoint configuration but replaces its address with the given URI
        ''' string.
        ''' </summary>
        Public Sub New(ByVal endpointConfigurationName As String, ByVal remoteAddress As String)
            MyBase.New(endpointConfigurationName, remoteAddress)
        End Sub
        
        Public Sub New(ByVal endpointConfigurationName As String, ByVal remoteAddress As System.ServiceModel.EndpointAddress)
            MyBase.New(endpointConfigurationName, remoteAddress)
        End Sub
        
        ''' <summary>
        ''' Needs no configuration: binding and address come entirely from the caller.
        ''' </summary>
        Public Sub New(ByVal binding As System.ServiceModel.Channels.Binding, ByVal remoteAddress As System.ServiceModel.EndpointAddress)
            MyBase.New(binding, remoteAddress)
        End Sub
        
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Public Function ReturnActivationCode(ByVal request As GalteDor.iLinkProjectActivate.ReturnActivationCodeRequest) As GalteDor.iLinkProjectActivate.ReturnActivationCodeResponse Implements GalteDor.iLinkProjectActivate.iLinkProjectActivateSoap.ReturnActivationCode
            ' Passes the request straight to the channel, which sends it and blocks until the
            ' reply arrives; service faults and transport errors come back as exceptions.
            Return MyBase.Channel.ReturnActivationCode(request)
        End Function
        
        ''' <summary>
        ''' Lets callers work with plain strings instead of building the request and reading the
        ''' response wrappers themselves.
        ''' </summary>
        Public Function ReturnActivationCode(ByVal vCompany As String, ByVal vLicenseKey As String, ByVal vUserName As String, ByVal vCode As String) As GalteDor.iLinkProjectActivate.ReturnActivationCodeResult
            Dim inValue As GalteDor.iLinkProjectActivate.ReturnActivationCodeRequest = New GalteDor.iLinkProjectActivate.ReturnActivationCodeRequest
            inValue.Body = New GalteDor.iLinkProjectActivate.ReturnActivationCodeRequestBody
            inValue.Body.vCompany = vCompany
            inValue.Body.vLicenseKey = vLicenseKey
            inValue.Body.vUserName = vUserName
            inValue.Body.vCode = vCode
            ' The cast goes through the interface implementation above, so this call reaches the
            ' same channel path as a direct request-level call.
            Dim retVal As GalteDor.iLinkProjectActivate.ReturnActivationCodeResponse = CType(Me,GalteDor.iLinkProjectActivate.iLinkProjectActivateSoap).ReturnActivationCode(inValue)
            ' Only the result inside the response body is returned; the rest of the response
            ' wrapper is dropped.
            Return retVal.Body.ReturnActivationCodeResult
        End Function
    End Class
End Namespace
