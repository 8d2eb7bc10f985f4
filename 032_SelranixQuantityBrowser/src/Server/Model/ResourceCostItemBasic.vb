' Holds one resource cost row as a client-side RIA Services entity, with each property wrapping a
' private field. Each setter skips unchanged values, then raises the member-changing notification,
' validates, stores the value and raises the member-changed notification, so the base Entity and
' any bindings see the edit. UniqueID is the key, and GetIdentity hands the same Guid to the
' framework so it can match instances that stand for the same row. The DataContract and DataMember
' attributes fix the wire shape, and the Display orders place the visible columns from
' CalculationCode (1) to ChangeDate (10).
Imports System.ComponentModel.DataAnnotations
Imports System.Runtime.Serialization
Imports System.ServiceModel.DomainServices.Client

Namespace Server.Model
    
    ''' <summary>
    ''' The contract namespace, together with the class name as the default contract name, must
    ''' match what the server serializes, or incoming members will not map onto this type.
    ''' </summary>
    <DataContract(Namespace:="http://schemas.datacontract.org/2004/07/Selranix.QuantityBrowser.Server.Model")>  _
    Public NotInheritable Class ResourceCostItemBasic
        Inherits Entity
        
        Private _calculationCode As String
        
        Private _changeDate As Nullable(Of Date)
        
        Private _letterCode As String
        
        Private _lowerLevelQuantityLinkDifferent As Boolean
        
        Private _lowerLevelQuantityLinked As Boolean
        
        Private _name As String
        
        Private _pricingWithResources As Boolean
        
        Private _quantity As Double
        
        Private _resourceClass As String
        
        Private _resourceGroup As String
        
        Private _resourceNumber As String
        
        Private _uniqueID As Guid
        
        Private _unit As String
        
        Private _user As String
        
        ''' <summary>
        ''' Display Order only ranks properties for UI that builds fields from metadata. The numbers
        ''' in this class run 1 to 10 without gaps, so a new visible property needs a free number or
        ''' a shift of the others.
        ''' </summary>
        <DataMember(),  _
         Display(Order:=1)>  _
        Public Property CalculationCode() As String
            Get
                Return Me._calculationCode
            End Get
            Set
                ' The shared String.Equals overload is ordinal, case-sensitive and accepts Nothing
                ' on either side. Changing "a" to "A", or Nothing to an empty string, counts as a
                ' change, while assigning the current value raises nothing.
                If Not (String.Equals(Me._calculationCode, value)) Then
                    Me.RaiseDataMemberChanging("CalculationCode")
                    ' Validation runs before the field is written. If ValidateProperty throws, the
                    ' old value stays and no changed notification follows, though the changing
                    ' notification has already gone out.
                    Me.ValidateProperty("CalculationCode", value)
                    Me._calculationCode = value
                    ' Raised only after the assignment, so handlers reading the property see the
                    ' new value.
                    Me.RaiseDataMemberChanged("CalculationCode")
                End If
            End Set
        End Property
        
        <DataMember(),  _
         Display(Order:=10)>  _
        Public Property ChangeDate() As Nullable(Of Date)
            Get
                Return Me._changeDate
            End Get
            Set
                ' Nullable Equals treats two Nothing values as equal and Nothing against any date
                ' as different, so clearing an already empty ChangeDate raises no events.
                If Not (Me._changeDate.Equals(value)) Then
                    Me.RaiseDataMemberChanging("ChangeDate")
                    Me.ValidateProperty("ChangeDate", value)
                    Me._changeDate = value
                    Me.RaiseDataMemberChanged("ChangeDate")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' LetterCode is the only display-ordered string here marked Editable(true); the others
        ''' carry no Editable attribute and get whatever default the consuming control applies.
        ''' </summary>
        <DataMember(),  _
         Display(Order:=8),  _
         Editable(true)>  _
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
        
        ''' <summary>
        ''' The two lower-level link flags have no Display order, so no column position is assigned
        ''' to them here, and both are marked editable.
        ''' </summary>
        <DataMember(),  _
         Editable(true)>  _
        Public Property LowerLevelQuantityLinkDifferent() As Boolean
            Get
                Return Me._lowerLevelQuantityLinkDifferent
            End Get
            Set
                If (Me._lowerLevelQuantityLinkDifferent <> value) Then
                    Me.RaiseDataMemberChanging("LowerLevelQuantityLinkDifferent")
                    Me.ValidateProperty("LowerLevelQuantityLinkDifferent", value)
                    Me._lowerLevelQuantityLinkDifferent = value
                    Me.RaiseDataMemberChanged("LowerLevelQuantityLinkDifferent")
                End If
            End Set
        End Property
        
        <DataMember(),  _
         Editable(true)>  _
        Public Property LowerLevelQuantityLinked() As Boolean
            Get
                Return Me._lowerLevelQuantityLinked
            End Get
            Set
                If (Me._lowerLevelQuantityLinked <> value) Then
                    Me.RaiseDataMemberChanging("LowerLevelQuantityLinked")
                    Me.ValidateProperty("LowerLevelQuantityLinked", value)
                    Me._lowerLevelQuantityLinked = value
                    Me.RaiseDataMemberChanged("LowerLevelQuantityLinked")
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
        
        ''' <summary>
        ''' Carries only the contract member attribute, so it travels with the entity but is given
        ''' no display position.
        ''' </summary>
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
                ' Plain Double inequality: NaN never equals itself, so assigning NaN over NaN
                ' raises the notifications again, while 0.0 over -0.0 compares equal and raises
                ' nothing.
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
        
        ''' <summary>
        ''' Key marks the entity identity. Editable(false, AllowInitialValue:=true) lets the value
        ''' be set while the entity is new but not edited later. RoundtripOriginal sends the loaded
        ''' value back to the server on submit.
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
                ' Unlike the other setters, this one skips the member-changing and member-changed
                ' pair and raises only PropertyChanged, so assigning the key notifies bindings
                ' without going through the data-member hooks.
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
         Display(Order:=9)>  _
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
        ''' Returns the boxed Guid from the backing field, the same value UniqueID exposes. The
        ''' framework compares this value to match instances, so the two must not diverge.
        ''' </summary>
        Public Overrides Function GetIdentity() As Object
            Return Me._uniqueID
        End Function
    End Class
End Namespace
