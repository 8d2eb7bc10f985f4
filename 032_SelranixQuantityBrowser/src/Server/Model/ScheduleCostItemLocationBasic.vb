Imports System.ComponentModel.DataAnnotations
Imports System.Runtime.Serialization
Imports System.ServiceModel.DomainServices.Client

Namespace Server.Model
    
    ''' <summary>
    ''' Cost item for one location, identified by UniqueID alone, so code, location and space may
    ''' repeat across rows. Display(Order) puts CalculationCode first and ChangeDate twelfth.
    ''' BuildingElementID, ComponentID and SpaceID have no order.
    ''' </summary>
    <DataContract([Namespace]:="http://schemas.datacontract.org/2004/07/Selranix.QuantityBrowser.Server.Model")>  _
    Public NotInheritable Class ScheduleCostItemLocationBasic
        Inherits Entity
        
        ''' <summary>
        ''' The setters write these backing fields only after the change notification has been
        ''' raised, so anything that runs during RaiseDataMemberChanging still reads the previous
        ''' value here.
        ''' </summary>
        Private _buildingElement As String
        
        ''' <summary>
        ''' The three Nullable fields start as Nothing, while _componentID and _quantity start at
        ''' zero, so a new entity shows no building element, space or change date rather than a zero
        ''' placeholder.
        ''' </summary>
        Private _buildingElementID As System.Nullable(Of Integer)
        
        Private _calculationCode As String
        
        Private _changeDate As System.Nullable(Of Date)
        
        Private _classCode As String
        
        Private _code As String
        
        Private _componentID As Integer
        
        Private _letterCode As String
        
        Private _location As String
        
        Private _name As String
        
        Private _quantity As Double
        
        Private _space As String
        
        Private _spaceID As System.Nullable(Of Integer)
        
        Private _uniqueID As System.Guid
        
        Private _unit As String
        
        Private _user As String
        
        ''' <summary>
        ''' The Display orders on this class run from 1 to 12 with no gaps or repeats, and
        ''' BuildingElement sits seventh, between Unit at 6 and Space at 8.
        ''' </summary>
        <DataMember(),  _
         Display(Order:=7)>  _
        Public Property BuildingElement() As String
            Get
                Return Me._buildingElement
            End Get
            Set
                ' The shared String.Equals compares ordinally and case-sensitively and accepts
                ' Nothing on either side, so Nothing to Nothing is no edit, Nothing to "" is one,
                ' and "Wall" to "wall" counts as a change.
                If Not (String.Equals(Me._buildingElement, value)) Then
                    ' The Changing call comes before validation and the write, so it runs while
                    ' the field still holds the old value; moving it after the assignment would
                    ' let it see the new value instead.
                    Me.RaiseDataMemberChanging("BuildingElement")
                    Me.ValidateProperty("BuildingElement", value)
                    Me._buildingElement = value
                    Me.RaiseDataMemberChanged("BuildingElement")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' Moving between Nothing and a number counts as an edit, while Nothing to Nothing does
        ''' not.
        ''' </summary>
        <DataMember()>  _
        Public Property BuildingElementID() As System.Nullable(Of Integer)
            Get
                Return Me._buildingElementID
            End Get
            Set
                ' When both sides hold the same number, for example 5 and 5, the setter returns
                ' without validating or raising anything.
                If Not (Me._buildingElementID.Equals(value)) Then
                    Me.RaiseDataMemberChanging("BuildingElementID")
                    Me.ValidateProperty("BuildingElementID", value)
                    Me._buildingElementID = value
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
                    ' Validation runs only for a real change, and it receives the property name as
                    ' a string literal. Renaming the property without updating these strings would
                    ' leave them pointing at a name that no longer exists.
                    Me.ValidateProperty("CalculationCode", value)
                    Me._calculationCode = value
                    Me.RaiseDataMemberChanged("CalculationCode")
                End If
            End Set
        End Property
        
        <DataMember(),  _
         Display(Order:=12)>  _
        Public Property ChangeDate() As System.Nullable(Of Date)
            Get
                Return Me._changeDate
            End Get
            Set
                ' Date equality compares ticks only, so a value that matches the stored one in
                ' ticks but differs in Kind, such as Local against Utc, counts as unchanged, and
                ' the new Kind is not stored.
                If Not (Me._changeDate.Equals(value)) Then
                    Me.RaiseDataMemberChanging("ChangeDate")
                    Me.ValidateProperty("ChangeDate", value)
                    Me._changeDate = value
                    Me.RaiseDataMemberChanged("ChangeDate")
                End If
            End Set
        End Property
        
        <DataMember(),  _
         Display(Order:=2)>  _
        Public Property ClassCode() As String
            Get
                Return Me._classCode
            End Get
            Set
                If Not (String.Equals(Me._classCode, value)) Then
                    Me.RaiseDataMemberChanging("ClassCode")
                    Me.ValidateProperty("ClassCode", value)
                    Me._classCode = value
                    Me.RaiseDataMemberChanged("ClassCode")
                End If
            End Set
        End Property
        
        <DataMember(),  _
         Display(Order:=3)>  _
        Public Property Code() As String
            Get
                Return Me._code
            End Get
            Set
                If Not (String.Equals(Me._code, value)) Then
                    ' As in the other string setters, assigning the value already held, even one
                    ' built as a new string instance, is skipped because the comparison is by
                    ' content.
                    Me.RaiseDataMemberChanging("Code")
                    Me.ValidateProperty("Code", value)
                    Me._code = value
                    Me.RaiseDataMemberChanged("Code")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' Unlike Component_ID in ResourceDetailed, this is not a key. It is tracked like any other
        ''' data member and can be edited after creation.
        ''' </summary>
        <DataMember()>  _
        Public Property ComponentID() As Integer
            Get
                Return Me._componentID
            End Get
            Set
                ' A plain Integer compare is used. Because the field starts at zero, assigning 0
                ' to a fresh entity raises nothing and is not recorded as an edit.
                If Not (Me._componentID = value) Then
                    Me.RaiseDataMemberChanging("ComponentID")
                    Me.ValidateProperty("ComponentID", value)
                    Me._componentID = value
                    Me.RaiseDataMemberChanged("ComponentID")
                End If
            End Set
        End Property
        
        <DataMember(),  _
         Display(Order:=10)>  _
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
         Display(Order:=9)>  _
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
         Display(Order:=4)>  _
        Public Property Name() As String
            Get
                Return Me._name
            End Get
            Set
                ' Name follows the same Changing, Validate, write, Changed order as every other
                ' tracked member, so handlers attached to Changed always see the stored new value.
                If Not (String.Equals(Me._name, value)) Then
                    Me.RaiseDataMemberChanging("Name")
                    Me.ValidateProperty("Name", value)
                    Me._name = value
                    Me.RaiseDataMemberChanged("Name")
                End If
            End Set
        End Property
        
        <DataMember(),  _
         Display(Order:=5)>  _
        Public Property Quantity() As Double
            Get
                Return Me._quantity
            End Get
            Set
                ' With the = operator NaN never equals the stored NaN, so assigning NaN always
                ' raises a change and marks the entity modified.
                If Not (Me._quantity = value) Then
                    Me.RaiseDataMemberChanging("Quantity")
                    Me.ValidateProperty("Quantity", value)
                    Me._quantity = value
                    Me.RaiseDataMemberChanged("Quantity")
                End If
            End Set
        End Property
        
        <DataMember(),  _
         Display(Order:=8)>  _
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
        Public Property SpaceID() As System.Nullable(Of Integer)
            Get
                Return Me._spaceID
            End Get
            Set
                ' This uses the same nullable comparison as BuildingElementID: Nothing against 3
                ' is an edit, and 3 against 3 is not.
                If Not (Me._spaceID.Equals(value)) Then
                    Me.RaiseDataMemberChanging("SpaceID")
                    Me.ValidateProperty("SpaceID", value)
                    Me._spaceID = value
                    Me.RaiseDataMemberChanged("SpaceID")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' The only key member. It can be set while the entity is new, and its original value
        ''' travels back on update.
        ''' </summary>
        <Key(),  _
         DataMember(),  _
         Editable(false, AllowInitialValue:=true),  _
         RoundtripOriginal()>  _
        Public Property UniqueID() As System.Guid
            Get
                Return Me._uniqueID
            End Get
            Set
                ' The early Return has the same effect as the If Not guard used elsewhere. A Guid
                ' is compared by value.
                If (Me._uniqueID = value) Then
                    Return
                End If
                Me.ValidateProperty("UniqueID", value)
                Me._uniqueID = value
                ' Only the property notification fires for the key, so listeners bound to UniqueID
                ' still refresh even though the data-member change calls are skipped.
                Me.RaisePropertyChanged("UniqueID")
            End Set
        End Property
        
        <DataMember(),  _
         Display(Order:=6)>  _
        Public Property Unit() As String
            Get
                Return Me._unit
            End Get
            Set
                ' Unit and User use the same ordinal, Nothing-safe comparison as the other
                ' strings, so trailing spaces or a case difference alone still count as an edit.
                If Not (String.Equals(Me._unit, value)) Then
                    Me.RaiseDataMemberChanging("Unit")
                    Me.ValidateProperty("Unit", value)
                    Me._unit = value
                    Me.RaiseDataMemberChanged("Unit")
                End If
            End Set
        End Property
        
        <DataMember(),  _
         Display(Order:=11)>  _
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
        ''' The identity is the Guid itself, a value type, so unlike the composite key in
        ''' ResourceDetailed it is never Nothing.
        ''' </summary>
        Public Overrides Function GetIdentity() As Object
            ' Each call boxes the Guid again, so two identities taken from the same entity are
            ' equal by Equals but are not the same object; compare them with Equals, not with Is.
            Return Me._uniqueID
        End Function
    End Class
End Namespace
