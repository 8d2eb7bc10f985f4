' Holds one resource cost row tied to a place in the building model, as a client-side RIA Services
' entity. It carries resource fields like those of ResourceCostItemBasic plus building element,
' component, space, location and a total sum. Every setter follows one order: return early when
' unchanged, raise the member-changing notification, validate, write the field, then raise the
' member-changed notification. The key UniqueID raises only PropertyChanged, and GetIdentity
' returns the same Guid so the framework can tell entities apart. Display orders 1 to 15 fix the
' column sequence, and the numeric ID properties carry none.
Imports System.ComponentModel.DataAnnotations
Imports System.Runtime.Serialization
Imports System.ServiceModel.DomainServices.Client

Namespace Server.Model
    
    ''' <summary>
    ''' The namespace string and the class name, which serves as the default contract name, must
    ''' match what the server sends, or members will not deserialize onto this type.
    ''' </summary>
    <DataContract(Namespace:="http://schemas.datacontract.org/2004/07/Selranix.QuantityBrowser.Server.Model")>  _
    Public NotInheritable Class ResourceCostItemLocationBasic
        Inherits Entity
        
        ''' <summary>
        ''' Building element, component and space are each held as a text value plus a numeric ID.
        ''' Separate setters write the two halves independently, and nothing here keeps them in
        ''' step.
        ''' </summary>
        Private _buildingElement As String
        
        ''' <summary>
        ''' Nullable, so a row can carry no building element at all; SpaceID follows the same rule.
        ''' </summary>
        Private _buildingElementID As Nullable(Of Integer)
        
        Private _calculationCode As String
        
        Private _changeDate As Nullable(Of Date)
        
        Private _component As String
        
        ''' <summary>
        ''' Plain Integer, unlike the nullable building element and space IDs, so a row with no
        ''' component reads 0 rather than Nothing.
        ''' </summary>
        Private _componentID As Integer
        
        Private _letterCode As String
        
        Private _location As String
        
        Private _name As String
        
        Private _pricingWithResources As Boolean
        
        Private _quantity As Double
        
        Private _resourceClass As String
        
        Private _resourceGroup As String
        
        Private _resourceNumber As String
        
        Private _space As String
        
        Private _spaceID As Nullable(Of Integer)
        
        Private _totalSum As Double
        
        Private _uniqueID As Guid
        
        Private _unit As String
        
        Private _user As String
        
        ''' <summary>
        ''' Display orders differ from the basic item. The location columns take 9 to 12, which
        ''' pushes LetterCode, User and ChangeDate to 13, 14 and 15, and TotalSum sits at 8 right
        ''' after Unit at 7.
        ''' </summary>
        <DataMember(),  _
         Display(Order:=10)>  _
        Public Property BuildingElement() As String
            Get
                Return Me._buildingElement
            End Get
            Set
                ' The shared String.Equals is ordinal and accepts Nothing. A case-only edit
                ' therefore notifies, while reassigning the same text, or Nothing over Nothing,
                ' does not.
                If Not (String.Equals(Me._buildingElement, value)) Then
                    Me.RaiseDataMemberChanging("BuildingElement")
                    Me.ValidateProperty("BuildingElement", value)
                    Me._buildingElement = value
                    Me.RaiseDataMemberChanged("BuildingElement")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' The ID properties have DataMember but no Display, so they are serialized with the entity
        ''' without being given a column position.
        ''' </summary>
        <DataMember()>  _
        Public Property BuildingElementID() As Nullable(Of Integer)
            Get
                Return Me._buildingElementID
            End Get
            Set
                ' Nullable(Of Integer).Equals: Nothing against Nothing is equal, Nothing against 5
                ' is not, so switching an element ID between empty and a value always notifies.
                If Not (Me._buildingElementID.Equals(value)) Then
                    Me.RaiseDataMemberChanging("BuildingElementID")
                    ' ValidateProperty runs after the changing notification but before the write.
                    ' If it throws, the field keeps its old value and no changed notification is
                    ' raised.
                    Me.ValidateProperty("BuildingElementID", value)
                    Me._buildingElementID = value
                    ' Raised once the field holds the new value, so listeners read the updated ID.
                    Me.RaiseDataMemberChanged("BuildingElementID")
                End If
            End Set
        End Property
        
        <DataMember(),  _
         Display(Order:=1)>  _
        Public Property CalculationCode() As String
            Get
                Return Me._calculationCode
            End Get
            Set
                If Not (String.Equals(Me._calculationCode, value)) Then
                    Me.RaiseDataMemberChanging("CalculationCode")
                    Me.ValidateProperty("CalculationCode", value)
                    Me._calculationCode = value
                    Me.RaiseDataMemberChanged("CalculationCode")
                End If
            End Set
        End Property
        
        <DataMember(),  _
         Display(Order:=15)>  _
        Public Property ChangeDate() As Nullable(Of Date)
            Get
                Return Me._changeDate
            End Get
            Set
                If Not (Me._changeDate.Equals(value)) Then
                    Me.RaiseDataMemberChanging("ChangeDate")
                    Me.ValidateProperty("ChangeDate", value)
                    Me._changeDate = value
                    Me.RaiseDataMemberChanged("ChangeDate")
                End If
            End Set
        End Property
        
        <DataMember(),  _
         Display(Order:=9)>  _
        Public Property Component() As String
            Get
                Return Me._component
            End Get
            Set
                If Not (String.Equals(Me._component, value)) Then
                    Me.RaiseDataMemberChanging("Component")
                    Me.ValidateProperty("Component", value)
                    Me._component = value
                    Me.RaiseDataMemberChanged("Component")
                End If
            End Set
        End Property
        
        <DataMember()>  _
        Public Property ComponentID() As Integer
            Get
                Return Me._componentID
            End Get
            Set
                ' Integer comparison: setting 0 on a fresh instance is a no-op because the field
                ' already defaults to 0.
                If (Me._componentID <> value) Then
                    Me.RaiseDataMemberChanging("ComponentID")
                    Me.ValidateProperty("ComponentID", value)
                    Me._componentID = value
                    Me.RaiseDataMemberChanged("ComponentID")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' Unlike the basic item, LetterCode here carries no Editable attribute.
        ''' </summary>
        <DataMember(),  _
         Display(Order:=13)>  _
        Public Property LetterCode() As String
            Get
                Return Me._letterCode
            End Get
            Set
                If Not (String.Equals(Me._letterCode, value)) Then
                    Me.RaiseDataMemberChanging("LetterCode")
                    Me.ValidateProperty("LetterCode", value)
                    Me._letterCode = value
                    Me.RaiseDataMemberChanged("LetterCode")
                End If
            End Set
        End Property
        
        <DataMember(),  _
         Display(Order:=12)>  _
        Public Property Location() As String
            Get
                Return Me._location
            End Get
            Set
                If Not (String.Equals(Me._location, value)) Then
                    Me.RaiseDataMemberChanging("Location")
                    Me.ValidateProperty("Location", value)
                    Me._location = value
                    Me.RaiseDataMemberChanged("Location")
                End If
            End Set
        End Property
        
        <DataMember(),  _
         Display(Order:=5)>  _
        Public Property Name() As String
            Get
                Return Me._name
            End Get
            Set
                If Not (String.Equals(Me._name, value)) Then
                    Me.RaiseDataMemberChanging("Name")
                    Me.ValidateProperty("Name", value)
                    Me._name = value
                    Me.RaiseDataMemberChanged("Name")
                End If
            End Set
        End Property
        
        <DataMember()>  _
        Public Property PricingWithResources() As Boolean
            Get
                Return Me._pricingWithResources
            End Get
            Set
                If (Me._pricingWithResources <> value) Then
                    Me.RaiseDataMemberChanging("PricingWithResources")
                    Me.ValidateProperty("PricingWithResources", value)
                    Me._pricingWithResources = value
                    Me.RaiseDataMemberChanged("PricingWithResources")
                End If
            End Set
        End Property
        
        <DataMember(),  _
         Display(Order:=6)>  _
        Public Property Quantity() As Double
            Get
                Return Me._quantity
            End Get
            Set
                ' Double inequality: NaN assigned over NaN still counts as a change, while 0.0
                ' over -0.0 does not.
                If (Me._quantity <> value) Then
                    Me.RaiseDataMemberChanging("Quantity")
                    Me.ValidateProperty("Quantity", value)
                    Me._quantity = value
                    Me.RaiseDataMemberChanged("Quantity")
                End If
            End Set
        End Property
        
        <DataMember(),  _
         Display(Order:=2)>  _
        Public Property ResourceClass() As String
            Get
                Return Me._resourceClass
            End Get
            Set
                If Not (String.Equals(Me._resourceClass, value)) Then
                    Me.RaiseDataMemberChanging("ResourceClass")
                    Me.ValidateProperty("ResourceClass", value)
                    Me._resourceClass = value
                    Me.RaiseDataMemberChanged("ResourceClass")
                End If
            End Set
        End Property
        
        <DataMember(),  _
         Display(Order:=3)>  _
        Public Property ResourceGroup() As String
            Get
                Return Me._resourceGroup
            End Get
            Set
                If Not (String.Equals(Me._resourceGroup, value)) Then
                    Me.RaiseDataMemberChanging("ResourceGroup")
                    Me.ValidateProperty("ResourceGroup", value)
                    Me._resourceGroup = value
                    Me.RaiseDataMemberChanged("ResourceGroup")
                End If
            End Set
        End Property
        
        <DataMember(),  _
         Display(Order:=4)>  _
        Public Property ResourceNumber() As String
            Get
                Return Me._resourceNumber
            End Get
            Set
                If Not (String.Equals(Me._resourceNumber, value)) Then
                    Me.RaiseDataMemberChanging("ResourceNumber")
                    Me.ValidateProperty("ResourceNumber", value)
                    Me._resourceNumber = value
                    Me.RaiseDataMemberChanged("ResourceNumber")
                End If
            End Set
        End Property
        
        <DataMember(),  _
         Display(Order:=11)>  _
        Public Property Space() As String
            Get
                Return Me._space
            End Get
            Set
                If Not (String.Equals(Me._space, value)) Then
                    Me.RaiseDataMemberChanging("Space")
                    Me.ValidateProperty("Space", value)
                    Me._space = value
                    Me.RaiseDataMemberChanged("Space")
                End If
            End Set
        End Property
        
        <DataMember()>  _
        Public Property SpaceID() As Nullable(Of Integer)
            Get
                Return Me._spaceID
            End Get
            Set
                If Not (Me._spaceID.Equals(value)) Then
                    Me.RaiseDataMemberChanging("SpaceID")
                    Me.ValidateProperty("SpaceID", value)
                    Me._spaceID = value
                    Me.RaiseDataMemberChanged("SpaceID")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' Stored as received. Nothing in this class derives it from Quantity or any other member,
        ''' so a changed Quantity leaves TotalSum as it was.
        ''' </summary>
        <DataMember(),  _
         Display(Order:=8)>  _
        Public Property TotalSum() As Double
            Get
                Return Me._totalSum
            End Get
            Set
                If (Me._totalSum <> value) Then
                    Me.RaiseDataMemberChanging("TotalSum")
                    Me.ValidateProperty("TotalSum", value)
                    Me._totalSum = value
                    Me.RaiseDataMemberChanged("TotalSum")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' Key marks the entity identity. Editable(false, AllowInitialValue:=true) allows a value
        ''' while the entity is new but not later edits. RoundtripOriginal sends the loaded value
        ''' back to the server on submit.
        ''' </summary>
        <DataMember(),  _
         Editable(false, AllowInitialValue:=true),  _
         Key(),  _
         RoundtripOriginal()>  _
        Public Property UniqueID() As Guid
            Get
                Return Me._uniqueID
            End Get
            Set
                ' Validation runs before the write, so a rejected Guid leaves the current key in
                ' place.
                If Not (Me._uniqueID = value) Then
                    Me.ValidateProperty("UniqueID", value)
                    Me._uniqueID = value
                    Me.RaisePropertyChanged("UniqueID")
                End If
            End Set
        End Property
        
        <DataMember(),  _
         Display(Order:=7)>  _
        Public Property Unit() As String
            Get
                Return Me._unit
            End Get
            Set
                If Not (String.Equals(Me._unit, value)) Then
                    Me.RaiseDataMemberChanging("Unit")
                    Me.ValidateProperty("Unit", value)
                    Me._unit = value
                    Me.RaiseDataMemberChanged("Unit")
                End If
            End Set
        End Property
        
        <DataMember(),  _
         Display(Order:=14)>  _
        Public Property User() As String
            Get
                Return Me._user
            End Get
            Set
                If Not (String.Equals(Me._user, value)) Then
                    Me.RaiseDataMemberChanging("User")
                    Me.ValidateProperty("User", value)
                    Me._user = value
                    Me.RaiseDataMemberChanged("User")
                End If
            End Set
        End Property

        ''' <summary>
        ''' Identity comes from the backing field, the same Guid UniqueID returns. The framework
        ''' takes instances with equal Guids as the same entity, so keys must be distinct across
        ''' loaded rows.
        ''' </summary>
        Public Overrides Function GetIdentity() As Object
            Return Me._uniqueID
        End Function
    End Class
End Namespace
