Imports System.ComponentModel.DataAnnotations
Imports System.Runtime.Serialization
Imports System.ServiceModel.DomainServices.Client

Namespace Server.Model
    
    '''<summary>
    '''Simple representation of CostItems
    '''</summary>
    <DataContract([Namespace]:="http://schemas.datacontract.org/2004/07/Selranix.QuantityBrowser.Server.Model")>  _
    Public NotInheritable Class CostItemBasic
        Inherits Entity
        
        ''' <summary>
        ''' Entity keyed by CostItemID. Every data member setter follows one order: compare,
        ''' RaiseDataMemberChanging, ValidateProperty, assign, RaiseDataMemberChanged. The two
        ''' LowerLevelQuantity flags have no Display order but are still serialized as data members.
        ''' </summary>
        Private _calculationCode As String
        
        ''' <summary>
        ''' Holds Nothing until a date is assigned. Callers that read ChangeDate must check HasValue
        ''' before using Value.
        ''' </summary>
        Private _changeDate As System.Nullable(Of Date)
        
        ''' <summary>
        ''' ClassCode and ClassName are kept in separate fields. Neither setter reads or updates the
        ''' other, so changing the code leaves the stored name as it was.
        ''' </summary>
        Private _classCode As String
        
        Private _className As String
        
        ''' <summary>
        ''' Code, CalculationCode and LetterCode each have their own field and their own
        ''' notification name. Assigning one raises change events under that name only, and the
        ''' other two are untouched.
        ''' </summary>
        Private _code As String
        
        ''' <summary>
        ''' ComponentGroup has no StringLength attribute, unlike Name and Unit in
        ''' PrecursivePlanBasic. ValidateProperty therefore has no declared length limit to enforce
        ''' for it.
        ''' </summary>
        Private _componentGroup As String
        
        Private _costItemID As Integer
        
        ''' <summary>
        ''' A Short holds only -32768 to 32767. Any value assigned to CostItemType must already fit
        ''' that range before the setter is reached.
        ''' </summary>
        Private _costItemType As Short
        
        Private _letterCode As String
        
        ''' <summary>
        ''' Both flags start False. Because their setters test for inequality, only a real flip from
        ''' False to True or back reaches the change notifications.
        ''' </summary>
        Private _lowerLevelQuantityLinkDifferent As Boolean
        
        Private _lowerLevelQuantityLinked As Boolean
        
        Private _name As String
        
        ''' <summary>
        ''' Quantity and TotalSum live in separate fields. No setter in this class computes one from
        ''' the other, so updating Quantity leaves TotalSum at whatever was last stored.
        ''' </summary>
        Private _quantity As Double
        
        Private _totalSum As Double
        
        Private _unit As String
        
        Private _user As String
        
        ''' <summary>
        ''' Display orders 0 to 13 across this class set the column order wherever the UI generates
        ''' fields. A new displayed member needs its own order to take a defined place in that
        ''' sequence.
        ''' </summary>
        <DataMember(),  _
         Display(Order:=2)>  _
        Public Property CalculationCode() As String
            Get
                ' Getters return the field as stored and raise nothing. Reading a property never
                ' affects change tracking or validation state.
                Return Me._calculationCode
            End Get
            Set
                ' String.Equals is ordinal and case-sensitive, and Nothing differs from an empty
                ' string. Changing only letter case, or replacing Nothing with "", therefore
                ' counts as a change and raises the change notifications.
                If (Not (String.Equals(Me._calculationCode, value) = true)) Then
                    ' Must stay before the assignment so change tracking can record the original
                    ' state while the field still holds the old value.
                    Me.RaiseDataMemberChanging("CalculationCode")
                    ' Validation runs against the incoming value before the field is written, so
                    ' validators see the new value and never the stored one.
                    Me.ValidateProperty("CalculationCode", value)
                    ' If ValidateProperty throws, execution never reaches this assignment or
                    ' RaiseDataMemberChanged. The field keeps its old value even though
                    ' RaiseDataMemberChanging has already run.
                    Me._calculationCode = value
                    ' Raised only after the field holds the new value, so handlers reading
                    ' CalculationCode see the update.
                    Me.RaiseDataMemberChanged("CalculationCode")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' Display order 12 places ChangeDate after User (11) and before TotalSum (13), so it is
        ''' the next-to-last ordered column in this class.
        ''' </summary>
        <DataMember(),  _
         Display(Order:=12)>  _
        Public Property ChangeDate() As System.Nullable(Of Date)
            Get
                ' Returns the Nullable as it is. An unset date comes back as Nothing, not as a
                ' default Date.
                Return Me._changeDate
            End Get
            Set
                ' Nullable(Of Date).Equals treats two Nothing values as equal and compares set
                ' dates by ticks alone. A value that differs only in DateTimeKind raises no
                ' change.
                If (Not (Me._changeDate.Equals(value) = true)) Then
                    ' Example: the field holds Nothing and a date is assigned.
                    ' Nothing.Equals(date) is False, so this block runs, and Nothing is the value
                    ' in place when the changing notification is raised.
                    Me.RaiseDataMemberChanging("ChangeDate")
                    Me.ValidateProperty("ChangeDate", value)
                    Me._changeDate = value
                    Me.RaiseDataMemberChanged("ChangeDate")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' Order 3 puts ClassCode directly after CalculationCode (2) and before ClassName (4), so
        ''' the two class columns sit side by side.
        ''' </summary>
        <DataMember(),  _
         Display(Order:=3)>  _
        Public Property ClassCode() As String
            Get
                Return Me._classCode
            End Get
            Set
                If (Not (String.Equals(Me._classCode, value) = true)) Then
                    Me.RaiseDataMemberChanging("ClassCode")
                    Me.ValidateProperty("ClassCode", value)
                    Me._classCode = value
                    Me.RaiseDataMemberChanged("ClassCode")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' Order 4 follows ClassCode. ClassName exists only in this class, and
        ''' CostItemLocationBasic has no counterpart member.
        ''' </summary>
        <DataMember(),  _
         Display(Order:=4)>  _
        Public Property ClassName() As String
            Get
                Return Me._className
            End Get
            Set
                If (Not (String.Equals(Me._className, value) = true)) Then
                    Me.RaiseDataMemberChanging("ClassName")
                    Me.ValidateProperty("ClassName", value)
                    Me._className = value
                    Me.RaiseDataMemberChanged("ClassName")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' Order 5 places Code just before Name (6), so the code and its name appear next to each
        ''' other in generated columns.
        ''' </summary>
        <DataMember(),  _
         Display(Order:=5)>  _
        Public Property Code() As String
            Get
                Return Me._code
            End Get
            Set
                If (Not (String.Equals(Me._code, value) = true)) Then
                    Me.RaiseDataMemberChanging("Code")
                    Me.ValidateProperty("Code", value)
                    Me._code = value
                    Me.RaiseDataMemberChanged("Code")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' Order 9 puts ComponentGroup between Unit (8) and LetterCode (10), after the quantity and
        ''' unit columns.
        ''' </summary>
        <DataMember(),  _
         Display(Order:=9)>  _
        Public Property ComponentGroup() As String
            Get
                Return Me._componentGroup
            End Get
            Set
                If (Not (String.Equals(Me._componentGroup, value) = true)) Then
                    Me.RaiseDataMemberChanging("ComponentGroup")
                    Me.ValidateProperty("ComponentGroup", value)
                    Me._componentGroup = value
                    Me.RaiseDataMemberChanged("ComponentGroup")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' Key member. Editable(false, AllowInitialValue:=true) permits setting it only as an
        ''' initial value. RoundtripOriginal sends its original value back with updates so the
        ''' server can locate the row.
        ''' </summary>
        <DataMember(),  _
         Display(Order:=0),  _
         Editable(false, AllowInitialValue:=true),  _
         Key(),  _
         RoundtripOriginal()>  _
        Public Property CostItemID() As Integer
            Get
                ' The key is read straight from the field that GetIdentity also returns, so the
                ' property and the identity always agree.
                Return Me._costItemID
            End Get
            Set
                ' The key setter calls RaisePropertyChanged instead of
                ' RaiseDataMemberChanging/Changed, so assigning the key is not tracked as a
                ' modified data member. It still validates before assigning.
                If (Me._costItemID <> value) Then
                    ' A validation failure throws before the write. The old key stays in place and
                    ' no PropertyChanged is raised for it.
                    Me.ValidateProperty("CostItemID", value)
                    Me._costItemID = value
                    Me.RaisePropertyChanged("CostItemID")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' Order 1 makes CostItemType the first column after the key CostItemID (0).
        ''' </summary>
        <DataMember(),  _
         Display(Order:=1)>  _
        Public Property CostItemType() As Short
            Get
                Return Me._costItemType
            End Get
            Set
                ' Short values compare exactly. Assigning 3 over 3 returns without any event,
                ' while 3 over 4 runs the full changing, validate, assign and changed sequence.
                If (Me._costItemType <> value) Then
                    Me.RaiseDataMemberChanging("CostItemType")
                    Me.ValidateProperty("CostItemType", value)
                    Me._costItemType = value
                    Me.RaiseDataMemberChanged("CostItemType")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' Editable(true) states editability explicitly on LetterCode. Most other members here
        ''' carry no Editable attribute and are left to whatever default the consuming UI applies.
        ''' </summary>
        <DataMember(),  _
         Display(Order:=10),  _
         Editable(true)>  _
        Public Property LetterCode() As String
            Get
                Return Me._letterCode
            End Get
            Set
                If (Not (String.Equals(Me._letterCode, value) = true)) Then
                    Me.RaiseDataMemberChanging("LetterCode")
                    Me.ValidateProperty("LetterCode", value)
                    Me._letterCode = value
                    Me.RaiseDataMemberChanged("LetterCode")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' The two flags are independent. No setter stops both from being True, and neither setter
        ''' clears the other when it changes.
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
        
        ''' <summary>
        ''' Order 6 places Name after Code (5) and before Quantity (7).
        ''' </summary>
        <DataMember(),  _
         Display(Order:=6)>  _
        Public Property Name() As String
            Get
                Return Me._name
            End Get
            Set
                If (Not (String.Equals(Me._name, value) = true)) Then
                    Me.RaiseDataMemberChanging("Name")
                    Me.ValidateProperty("Name", value)
                    Me._name = value
                    Me.RaiseDataMemberChanged("Name")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' Order 7 puts Quantity directly before Unit (8), so a quantity and its unit appear in
        ''' adjacent columns.
        ''' </summary>
        <DataMember(),  _
         Display(Order:=7)>  _
        Public Property Quantity() As Double
            Get
                Return Me._quantity
            End Get
            Set
                ' Exact Double inequality decides here. 0.1 + 0.2 is not equal to 0.3, so it
                ' counts as a change. NaN <> NaN is True, so assigning NaN over NaN raises the
                ' notifications again every time.
                If (Me._quantity <> value) Then
                    ' Example: 0.0 and -0.0 compare equal under <>. Assigning -0.0 while the field
                    ' holds 0.0 raises nothing and the stored 0.0 stays.
                    Me.RaiseDataMemberChanging("Quantity")
                    Me.ValidateProperty("Quantity", value)
                    Me._quantity = value
                    Me.RaiseDataMemberChanged("Quantity")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' Order 13 is the highest in this class, so TotalSum is the last ordered column.
        ''' </summary>
        <DataMember(),  _
         Display(Order:=13)>  _
        Public Property TotalSum() As Double
            Get
                Return Me._totalSum
            End Get
            Set
                ' The comparison is exact. Going from 100.0 to 100.0000001 counts as a change and
                ' raises the full notification sequence.
                If (Me._totalSum <> value) Then
                    Me.RaiseDataMemberChanging("TotalSum")
                    Me.ValidateProperty("TotalSum", value)
                    Me._totalSum = value
                    Me.RaiseDataMemberChanged("TotalSum")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' Order 8 puts Unit right after Quantity (7).
        ''' </summary>
        <DataMember(),  _
         Display(Order:=8)>  _
        Public Property Unit() As String
            Get
                Return Me._unit
            End Get
            Set
                If (Not (String.Equals(Me._unit, value) = true)) Then
                    Me.RaiseDataMemberChanging("Unit")
                    Me.ValidateProperty("Unit", value)
                    Me._unit = value
                    Me.RaiseDataMemberChanged("Unit")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' Order 11 places User after LetterCode (10) and before ChangeDate (12).
        ''' </summary>
        <DataMember(),  _
         Display(Order:=11)>  _
        Public Property User() As String
            Get
                Return Me._user
            End Get
            Set
                If (Not (String.Equals(Me._user, value) = true)) Then
                    Me.RaiseDataMemberChanging("User")
                    Me.ValidateProperty("User", value)
                    Me._user = value
                    Me.RaiseDataMemberChanged("User")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' Identity for the client entity cache. It must stay the key field, or loaded and attached
        ''' rows would be matched to the wrong instances.
        ''' </summary>
        Public Overrides Function GetIdentity() As Object
            ' Returns the current field, not a copy taken when the entity was loaded. If
            ' CostItemID is later given a new value, the identity reported from then on follows
            ' it.
            Return Me._costItemID
        End Function
    End Class
    
    '''<summary>
    '''Simple representation of Location estimates
    '''</summary>
    <DataContract([Namespace]:="http://schemas.datacontract.org/2004/07/Selranix.QuantityBrowser.Server.Model")>  _
    Public NotInheritable Class CostItemLocationBasic
        Inherits Entity
        
        ''' <summary>
        ''' Location estimate entity keyed by the Guid UniqueID rather than an integer.
        ''' BuildingElementID, ComponentID and SpaceID carry no Display order, while the
        ''' BuildingElement and Space name columns do. No member here has order 0.
        ''' </summary>
        Private _buildingElement As String
        
        ''' <summary>
        ''' The Nullable lets BuildingElementID be Nothing, which is distinct from 0. Its setter
        ''' does not touch the BuildingElement name string, and the name setter does not touch the
        ''' ID.
        ''' </summary>
        Private _buildingElementID As System.Nullable(Of Integer)
        
        Private _calculationCode As String
        
        Private _changeDate As System.Nullable(Of Date)
        
        Private _classCode As String
        
        Private _code As String
        
        ''' <summary>
        ''' ComponentID is a plain Integer, unlike the Nullable BuildingElementID and SpaceID, so it
        ''' cannot hold Nothing and always carries some number.
        ''' </summary>
        Private _componentID As Integer
        
        Private _letterCode As String
        
        ''' <summary>
        ''' Location is a free string, stored and compared ordinally like the other text members. It
        ''' is not derived from Space or BuildingElement.
        ''' </summary>
        Private _location As String
        
        Private _lowerLevelQuantityLinkDifferent As Boolean
        
        Private _lowerLevelQuantityLinked As Boolean
        
        Private _name As String
        
        Private _quantity As Double
        
        Private _space As String
        
        ''' <summary>
        ''' SpaceID is kept apart from the Space string. Assigning one does not update the other.
        ''' </summary>
        Private _spaceID As System.Nullable(Of Integer)
        
        Private _totalSum As Double
        
        Private _uniqueID As System.Guid
        
        Private _unit As String
        
        Private _user As String
        
        ''' <summary>
        ''' Orders 8, 9 and 10 put BuildingElement, Space and Location next to each other after the
        ''' numeric columns.
        ''' </summary>
        <DataMember(),  _
         Display(Order:=8)>  _
        Public Property BuildingElement() As String
            Get
                Return Me._buildingElement
            End Get
            Set
                If (Not (String.Equals(Me._buildingElement, value) = true)) Then
                    Me.RaiseDataMemberChanging("BuildingElement")
                    Me.ValidateProperty("BuildingElement", value)
                    Me._buildingElement = value
                    Me.RaiseDataMemberChanged("BuildingElement")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' BuildingElementID has no Display attribute. It is serialized with the entity but takes
        ''' no place in the ordered column sequence.
        ''' </summary>
        <DataMember()>  _
        Public Property BuildingElementID() As System.Nullable(Of Integer)
            Get
                Return Me._buildingElementID
            End Get
            Set
                ' Nothing compared with Nothing is equal, so clearing an ID that is already empty
                ' raises nothing.
                If (Me._buildingElementID.Equals(value) <> true) Then
                    ' Example: the field holds 5 and Nothing is assigned. 5.Equals(Nothing) is
                    ' False, so this runs, and 5 is still in the field when the changing
                    ' notification fires.
                    Me.RaiseDataMemberChanging("BuildingElementID")
                    Me.ValidateProperty("BuildingElementID", value)
                    Me._buildingElementID = value
                    Me.RaiseDataMemberChanged("BuildingElementID")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' Here CalculationCode has order 1, while in CostItemBasic it has order 2. Shared columns
        ''' therefore do not sit at the same positions in the two classes.
        ''' </summary>
        <DataMember(),  _
         Display(Order:=1)>  _
        Public Property CalculationCode() As String
            Get
                Return Me._calculationCode
            End Get
            Set
                If (Not (String.Equals(Me._calculationCode, value) = true)) Then
                    Me.RaiseDataMemberChanging("CalculationCode")
                    Me.ValidateProperty("CalculationCode", value)
                    Me._calculationCode = value
                    Me.RaiseDataMemberChanged("CalculationCode")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' Order 13 makes ChangeDate the last ordered column here, whereas CostItemBasic ends with
        ''' TotalSum.
        ''' </summary>
        <DataMember(),  _
         Display(Order:=13)>  _
        Public Property ChangeDate() As System.Nullable(Of Date)
            Get
                Return Me._changeDate
            End Get
            Set
                If (Not (Me._changeDate.Equals(value) = true)) Then
                    Me.RaiseDataMemberChanging("ChangeDate")
                    Me.ValidateProperty("ChangeDate", value)
                    Me._changeDate = value
                    Me.RaiseDataMemberChanged("ChangeDate")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' Order 2 puts ClassCode right after CalculationCode. This class has no ClassName member
        ''' to follow it.
        ''' </summary>
        <DataMember(),  _
         Display(Order:=2)>  _
        Public Property ClassCode() As String
            Get
                Return Me._classCode
            End Get
            Set
                If (Not (String.Equals(Me._classCode, value) = true)) Then
                    Me.RaiseDataMemberChanging("ClassCode")
                    Me.ValidateProperty("ClassCode", value)
                    Me._classCode = value
                    Me.RaiseDataMemberChanged("ClassCode")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' Order 3 places Code before Name (4), the same relative order as in CostItemBasic, though
        ''' at different positions.
        ''' </summary>
        <DataMember(),  _
         Display(Order:=3)>  _
        Public Property Code() As String
            Get
                Return Me._code
            End Get
            Set
                If (Not (String.Equals(Me._code, value) = true)) Then
                    Me.RaiseDataMemberChanging("Code")
                    Me.ValidateProperty("Code", value)
                    Me._code = value
                    Me.RaiseDataMemberChanged("Code")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' ComponentID is serialized but has no Display order, like the two Nullable ID members.
        ''' </summary>
        <DataMember()>  _
        Public Property ComponentID() As Integer
            Get
                Return Me._componentID
            End Get
            Set
                ' Integer inequality decides here. Assigning the stored number again raises
                ' nothing.
                If (Me._componentID <> value) Then
                    Me.RaiseDataMemberChanging("ComponentID")
                    Me.ValidateProperty("ComponentID", value)
                    Me._componentID = value
                    Me.RaiseDataMemberChanged("ComponentID")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' Order 11 puts LetterCode after Location. Unlike CostItemBasic.LetterCode, it carries no
        ''' Editable attribute.
        ''' </summary>
        <DataMember(),  _
         Display(Order:=11)>  _
        Public Property LetterCode() As String
            Get
                Return Me._letterCode
            End Get
            Set
                If (Not (String.Equals(Me._letterCode, value) = true)) Then
                    Me.RaiseDataMemberChanging("LetterCode")
                    Me.ValidateProperty("LetterCode", value)
                    Me._letterCode = value
                    Me.RaiseDataMemberChanged("LetterCode")
                End If
            End Set
        End Property
        
        <DataMember(),  _
         Display(Order:=10)>  _
        Public Property Location() As String
            Get
                Return Me._location
            End Get
            Set
                If (Not (String.Equals(Me._location, value) = true)) Then
                    Me.RaiseDataMemberChanging("Location")
                    Me.ValidateProperty("Location", value)
                    Me._location = value
                    Me.RaiseDataMemberChanged("Location")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' The same pair of independent flags as in CostItemBasic. Each setter changes only its own
        ''' field.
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
        
        ''' <summary>
        ''' Order 4 puts Name after Code (3) and ahead of the numeric columns.
        ''' </summary>
        <DataMember(),  _
         Display(Order:=4)>  _
        Public Property Name() As String
            Get
                Return Me._name
            End Get
            Set
                If (Not (String.Equals(Me._name, value) = true)) Then
                    Me.RaiseDataMemberChanging("Name")
                    Me.ValidateProperty("Name", value)
                    Me._name = value
                    Me.RaiseDataMemberChanged("Name")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' Quantity (5), Unit (6) and TotalSum (7) form one block of consecutive columns ahead of
        ''' the location names.
        ''' </summary>
        <DataMember(),  _
         Display(Order:=5)>  _
        Public Property Quantity() As Double
            Get
                Return Me._quantity
            End Get
            Set
                If (Me._quantity <> value) Then
                    Me.RaiseDataMemberChanging("Quantity")
                    Me.ValidateProperty("Quantity", value)
                    Me._quantity = value
                    Me.RaiseDataMemberChanged("Quantity")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' Order 9 places the Space name between BuildingElement (8) and Location (10).
        ''' </summary>
        <DataMember(),  _
         Display(Order:=9)>  _
        Public Property Space() As String
            Get
                Return Me._space
            End Get
            Set
                If (Not (String.Equals(Me._space, value) = true)) Then
                    Me.RaiseDataMemberChanging("Space")
                    Me.ValidateProperty("Space", value)
                    Me._space = value
                    Me.RaiseDataMemberChanged("Space")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' SpaceID has no Display attribute, so it is serialized but left out of the ordered
        ''' columns.
        ''' </summary>
        <DataMember()>  _
        Public Property SpaceID() As System.Nullable(Of Integer)
            Get
                Return Me._spaceID
            End Get
            Set
                ' Example: 7 over 7 compares equal and raises nothing, while 7 over Nothing counts
                ' as a change.
                If (Me._spaceID.Equals(value) <> true) Then
                    Me.RaiseDataMemberChanging("SpaceID")
                    Me.ValidateProperty("SpaceID", value)
                    Me._spaceID = value
                    Me.RaiseDataMemberChanged("SpaceID")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' Order 7 closes the numeric block that starts with Quantity at 5.
        ''' </summary>
        <DataMember(),  _
         Display(Order:=7)>  _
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
        ''' Same key rules as CostItemBasic.CostItemID: it can be set only as an initial value and
        ''' its original is sent back on update. It has no Display order, so it is not among the
        ''' ordered columns.
        ''' </summary>
        <DataMember(),  _
         Editable(false, AllowInitialValue:=true),  _
         Key(),  _
         RoundtripOriginal()>  _
        Public Property UniqueID() As System.Guid
            Get
                Return Me._uniqueID
            End Get
            Set
                ' Guid equality compares the whole value. The key is tracked through
                ' RaisePropertyChanged only, as with CostItemID.
                If ((Me._uniqueID = value)  _
                            = false) Then
                    ' Validation runs before the Guid is written. A throw leaves the previous
                    ' UniqueID in place and raises no PropertyChanged.
                    Me.ValidateProperty("UniqueID", value)
                    Me._uniqueID = value
                    Me.RaisePropertyChanged("UniqueID")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' Order 6 keeps Unit directly after Quantity, as in CostItemBasic.
        ''' </summary>
        <DataMember(),  _
         Display(Order:=6)>  _
        Public Property Unit() As String
            Get
                Return Me._unit
            End Get
            Set
                If (Not (String.Equals(Me._unit, value) = true)) Then
                    Me.RaiseDataMemberChanging("Unit")
                    Me.ValidateProperty("Unit", value)
                    Me._unit = value
                    Me.RaiseDataMemberChanged("Unit")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' Order 12 puts User just before ChangeDate (13).
        ''' </summary>
        <DataMember(),  _
         Display(Order:=12)>  _
        Public Property User() As String
            Get
                Return Me._user
            End Get
            Set
                If (Not (String.Equals(Me._user, value) = true)) Then
                    Me.RaiseDataMemberChanging("User")
                    Me.ValidateProperty("User", value)
                    Me._user = value
                    Me.RaiseDataMemberChanged("User")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' Returns the Guid key. Two rows with the same UniqueID are one entity to the client
        ''' cache, even if their other fields differ.
        ''' </summary>
        Public Overrides Function GetIdentity() As Object
            ' Returns the current Guid field, so the identity follows any later assignment to
            ' UniqueID.
            Return Me._uniqueID
        End Function
        
    End Class
    
    ''' <summary>
    ''' Complex type, not an entity: it has no key and no GetIdentity, so it is tracked only as a
    ''' value within the entity that holds it. The contract namespace must match the server's for
    ''' members to deserialize into this class. Nothing in the setters keeps StartDate at or before
    ''' EndDate, and either may be Nothing.
    ''' </summary>
    <DataContract([Namespace]:="http://schemas.datacontract.org/2004/07/Selranix.QuantityBrowser.Server.Model")>  _
    Public NotInheritable Class LetterSchedule
        Inherits ComplexObject
        
        ''' <summary>
        ''' Holds Nothing until assigned. Its setter never reads _startDate.
        ''' </summary>
        Private _endDate As System.Nullable(Of Date)
        
        Private _startDate As System.Nullable(Of Date)
        
        ''' <summary>
        ''' EndDate has no Display attribute. It is a serialized member of the complex value only.
        ''' </summary>
        <DataMember()>  _
        Public Property EndDate() As System.Nullable(Of Date)
            Get
                Return Me._endDate
            End Get
            Set
                If (Me._endDate.Equals(value) <> true) Then
                    ' Uses the same order as the entity setters: changing notification,
                    ' validation, assignment, changed notification. A validation throw leaves the
                    ' old date.
                    Me.RaiseDataMemberChanging("EndDate")
                    Me.ValidateProperty("EndDate", value)
                    Me._endDate = value
                    Me.RaiseDataMemberChanged("EndDate")
                End If
            End Set
        End Property
        
        <DataMember()>  _
        Public Property StartDate() As System.Nullable(Of Date)
            Get
                Return Me._startDate
            End Get
            Set
                ' Uses a Nullable comparison. Assigning Nothing when the field already holds
                ' Nothing is silent.
                If (Me._startDate.Equals(value) <> true) Then
                    Me.RaiseDataMemberChanging("StartDate")
                    Me.ValidateProperty("StartDate", value)
                    Me._startDate = value
                    Me.RaiseDataMemberChanged("StartDate")
                End If
            End Set
        End Property
    End Class
    
    ''' <summary>
    ''' Entity keyed by the string UserID. FirstAccess and LastAccess are set independently, and the
    ''' setters never enforce their order.
    ''' </summary>
    <DataContract([Namespace]:="http://schemas.datacontract.org/2004/07/Selranix.QuantityBrowser.Server.Model")>  _
    Public NotInheritable Class NormalUserData
        Inherits Entity
        
        ''' <summary>
        ''' FirstAccess and LastAccess are stored separately and each defaults to Nothing.
        ''' </summary>
        Private _firstAccess As System.Nullable(Of Date)
        
        Private _lastAccess As System.Nullable(Of Date)
        
        Private _userID As String
        
        ''' <summary>
        ''' Order 1 places FirstAccess right after the key UserID (0).
        ''' </summary>
        <DataMember(),  _
         Display(Order:=1)>  _
        Public Property FirstAccess() As System.Nullable(Of Date)
            Get
                Return Me._firstAccess
            End Get
            Set
                ' Example: the field holds Nothing and a date is assigned. Equals returns False,
                ' so the full notification sequence runs.
                If (Me._firstAccess.Equals(value) <> true) Then
                    Me.RaiseDataMemberChanging("FirstAccess")
                    Me.ValidateProperty("FirstAccess", value)
                    Me._firstAccess = value
                    Me.RaiseDataMemberChanged("FirstAccess")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' Order 2 puts LastAccess after FirstAccess, the last ordered column in this class.
        ''' </summary>
        <DataMember(),  _
         Display(Order:=2)>  _
        Public Property LastAccess() As System.Nullable(Of Date)
            Get
                Return Me._lastAccess
            End Get
            Set
                If (Me._lastAccess.Equals(value) <> true) Then
                    Me.RaiseDataMemberChanging("LastAccess")
                    Me.ValidateProperty("LastAccess", value)
                    Me._lastAccess = value
                    Me.RaiseDataMemberChanged("LastAccess")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' This key is a string rather than a number or Guid, and it takes Display order 0 like
        ''' CostItemID and ProjectID.
        ''' </summary>
        <DataMember(),  _
         Display(Order:=0),  _
         Editable(false, AllowInitialValue:=true),  _
         Key(),  _
         RoundtripOriginal()>  _
        Public Property UserID() As String
            Get
                Return Me._userID
            End Get
            Set
                ' Ordinal, case-sensitive comparison: "abc" and "ABC" are different keys and
                ' therefore different identities.
                If (Not (String.Equals(Me._userID, value) = true)) Then
                    ' The incoming string, which may be Nothing, is validated before it replaces
                    ' the stored key. A throw leaves the old key in place.
                    Me.ValidateProperty("UserID", value)
                    Me._userID = value
                    Me.RaisePropertyChanged("UserID")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' Returns the string key as stored, which is Nothing when UserID was never set.
        ''' </summary>
        Public Overrides Function GetIdentity() As Object
            Return Me._userID
        End Function
    End Class
    
    ''' <summary>
    ''' Entity keyed by the Guid PrecursivePlanID. No member has a Display attribute, so generated
    ''' UIs fall back to their default ordering. TotalSum is stored on its own, and the setters
    ''' never derive it from Price and Quantity.
    ''' </summary>
    <DataContract([Namespace]:="http://schemas.datacontract.org/2004/07/Selranix.QuantityBrowser.Server.Model")>  _
    Public NotInheritable Class PrecursivePlanBasic
        Inherits Entity
        
        ''' <summary>
        ''' ChangeDate and PrecursivePlanDate are separate Nullable dates, and neither setter
        ''' touches the other.
        ''' </summary>
        Private _changeDate As System.Nullable(Of Date)
        
        ''' <summary>
        ''' LetterID is stored as a plain Integer. The setter checks only that it differs and
        ''' performs no lookup.
        ''' </summary>
        Private _letterID As Integer
        
        Private _name As String
        
        Private _precursivePlanDate As System.Nullable(Of Date)
        
        Private _precursivePlanID As System.Guid
        
        ''' <summary>
        ''' Price is stored as given. Together with Quantity and TotalSum it forms three independent
        ''' Double fields.
        ''' </summary>
        Private _price As Double
        
        Private _quantity As Double
        
        Private _totalSum As Double
        
        Private _unit As String
        
        Private _user As String
        
        ''' <summary>
        ''' No member of this class has a Display attribute, including this one.
        ''' </summary>
        <DataMember()>  _
        Public Property ChangeDate() As System.Nullable(Of Date)
            Get
                Return Me._changeDate
            End Get
            Set
                If (Me._changeDate.Equals(value) <> true) Then
                    Me.RaiseDataMemberChanging("ChangeDate")
                    Me.ValidateProperty("ChangeDate", value)
                    Me._changeDate = value
                    Me.RaiseDataMemberChanged("ChangeDate")
                End If
            End Set
        End Property
        
        <DataMember()>  _
        Public Property LetterID() As Integer
            Get
                Return Me._letterID
            End Get
            Set
                ' Example: 12 over 12 is equal and silent, while 12 over 0 runs the full sequence.
                If (Me._letterID <> value) Then
                    Me.RaiseDataMemberChanging("LetterID")
                    Me.ValidateProperty("LetterID", value)
                    Me._letterID = value
                    Me.RaiseDataMemberChanged("LetterID")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' StringLength(50) caps Name at 50 characters when ValidateProperty runs, so a
        ''' 51-character name fails. Nothing passes, because StringLengthAttribute treats a missing
        ''' value as valid.
        ''' </summary>
        <DataMember(),  _
         StringLength(50)>  _
        Public Property Name() As String
            Get
                Return Me._name
            End Get
            Set
                If (Not (String.Equals(Me._name, value) = true)) Then
                    Me.RaiseDataMemberChanging("Name")
                    ' Example: assigning a 60-character Name raises RaiseDataMemberChanging, then
                    ' ValidateProperty throws under StringLength(50). The assignment is skipped
                    ' and the old name stays.
                    Me.ValidateProperty("Name", value)
                    Me._name = value
                    Me.RaiseDataMemberChanged("Name")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' PrecursivePlanDate is a Nullable Date kept apart from ChangeDate. Nothing means no date
        ''' has been set.
        ''' </summary>
        <DataMember()>  _
        Public Property PrecursivePlanDate() As System.Nullable(Of Date)
            Get
                Return Me._precursivePlanDate
            End Get
            Set
                If (Me._precursivePlanDate.Equals(value) <> true) Then
                    Me.RaiseDataMemberChanging("PrecursivePlanDate")
                    Me.ValidateProperty("PrecursivePlanDate", value)
                    Me._precursivePlanDate = value
                    Me.RaiseDataMemberChanged("PrecursivePlanDate")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' The key carries the same Editable, Key and RoundtripOriginal attributes as the other
        ''' keys. Unlike CostItemID and ProjectID, it has no Display order.
        ''' </summary>
        <DataMember(),  _
         Editable(false, AllowInitialValue:=true),  _
         Key(),  _
         RoundtripOriginal()>  _
        Public Property PrecursivePlanID() As System.Guid
            Get
                Return Me._precursivePlanID
            End Get
            Set
                ' Key setter: like the other keys, it is tracked through RaisePropertyChanged
                ' only.
                If ((Me._precursivePlanID = value) = false) Then
                    ' Validation sees the new Guid before the write. A throw leaves the current
                    ' key unchanged.
                    Me.ValidateProperty("PrecursivePlanID", value)
                    Me._precursivePlanID = value
                    Me.RaisePropertyChanged("PrecursivePlanID")
                End If
            End Set
        End Property
        
        <DataMember()>  _
        Public Property Price() As Double
            Get
                Return Me._price
            End Get
            Set
                ' The literals 2.5 and 2.50 denote the same Double, so assigning one over the
                ' other is equal and raises nothing.
                If (Me._price <> value) Then
                    Me.RaiseDataMemberChanging("Price")
                    Me.ValidateProperty("Price", value)
                    Me._price = value
                    Me.RaiseDataMemberChanged("Price")
                End If
            End Set
        End Property
        
        <DataMember()>  _
        Public Property Quantity() As Double
            Get
                Return Me._quantity
            End Get
            Set
                ' Exact Double comparison. Any difference in the stored bits beyond a zero of
                ' either sign counts as a change.
                If (Me._quantity <> value) Then
                    Me.RaiseDataMemberChanging("Quantity")
                    Me.ValidateProperty("Quantity", value)
                    Me._quantity = value
                    Me.RaiseDataMemberChanged("Quantity")
                End If
            End Set
        End Property
        
        <DataMember()>  _
        Public Property TotalSum() As Double
            Get
                Return Me._totalSum
            End Get
            Set
                ' TotalSum compares exactly, like Price and Quantity. A recomputed total that
                ' differs only in the last bit still raises notifications.
                If (Me._totalSum <> value) Then
                    Me.RaiseDataMemberChanging("TotalSum")
                    Me.ValidateProperty("TotalSum", value)
                    Me._totalSum = value
                    Me.RaiseDataMemberChanged("TotalSum")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' Unit allows at most 10 characters. For example, "m2" passes and an 11-character unit
        ''' fails. Nothing passes.
        ''' </summary>
        <DataMember(),  _
         StringLength(10)>  _
        Public Property Unit() As String
            Get
                Return Me._unit
            End Get
            Set
                If (Not (String.Equals(Me._unit, value) = true)) Then
                    Me.RaiseDataMemberChanging("Unit")
                    ' ValidateProperty checks the incoming value against StringLength(10), not the
                    ' stored one, so a long old value does not block a short new one.
                    Me.ValidateProperty("Unit", value)
                    Me._unit = value
                    Me.RaiseDataMemberChanged("Unit")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' User has no StringLength attribute, unlike Name and Unit in this class, so no declared
        ''' length limit applies.
        ''' </summary>
        <DataMember()>  _
        Public Property User() As String
            Get
                Return Me._user
            End Get
            Set
                If (Not (String.Equals(Me._user, value) = true)) Then
                    Me.RaiseDataMemberChanging("User")
                    Me.ValidateProperty("User", value)
                    Me._user = value
                    Me.RaiseDataMemberChanged("User")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' Identity is the Guid key, matching the Key attribute on PrecursivePlanID.
        ''' </summary>
        Public Overrides Function GetIdentity() As Object
            Return Me._precursivePlanID
        End Function
        
    End Class
    
    ''' <summary>
    ''' Entity keyed by the integer ProjectID. IsOwner and YleLibraryID are serialized but have no
    ''' Display order.
    ''' </summary>
    <DataContract([Namespace]:="http://schemas.datacontract.org/2004/07/Selranix.QuantityBrowser.Server.Model")>  _
    Public NotInheritable Class ProjectBasicData
        Inherits Entity
        
        ''' <summary>
        ''' IsOwner starts False and changes only through its setter.
        ''' </summary>
        Private _isOwner As Boolean
        
        Private _name As String
        
        Private _projectGroup As String
        
        Private _projectID As Integer
        
        ''' <summary>
        ''' ProjectNumber is a string kept separate from the integer ProjectID. Neither setter
        ''' updates the other.
        ''' </summary>
        Private _projectNumber As String
        
        ''' <summary>
        ''' Version is held as text, so "1.0" and "1.00" are different values under the ordinal
        ''' comparison.
        ''' </summary>
        Private _version As String
        
        Private _yleLibraryID As String
        
        ''' <summary>
        ''' IsOwner is serialized and validated like other members but has no Display order.
        ''' </summary>
        <DataMember()>  _
        Public Property IsOwner() As Boolean
            Get
                Return Me._isOwner
            End Get
            Set
                If (Me._isOwner <> value) Then
                    Me.RaiseDataMemberChanging("IsOwner")
                    Me.ValidateProperty("IsOwner", value)
                    Me._isOwner = value
                    Me.RaiseDataMemberChanged("IsOwner")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' Order 3 places Name after Version (2) and before ProjectGroup (4).
        ''' </summary>
        <DataMember(),  _
         Display(Order:=3)>  _
        Public Property Name() As String
            Get
                Return Me._name
            End Get
            Set
                If (Not (String.Equals(Me._name, value) = true)) Then
                    Me.RaiseDataMemberChanging("Name")
                    Me.ValidateProperty("Name", value)
                    Me._name = value
                    Me.RaiseDataMemberChanged("Name")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' Order 4 is the highest here, so ProjectGroup is the last ordered column.
        ''' </summary>
        <DataMember(),  _
         Display(Order:=4)>  _
        Public Property ProjectGroup() As String
            Get
                Return Me._projectGroup
            End Get
            Set
                If (Not (String.Equals(Me._projectGroup, value) = true)) Then
                    Me.RaiseDataMemberChanging("ProjectGroup")
                    Me.ValidateProperty("ProjectGroup", value)
                    Me._projectGroup = value
                    Me.RaiseDataMemberChanged("ProjectGroup")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' ProjectID takes order 0, the first column, like CostItemID and UserID in their classes.
        ''' </summary>
        <DataMember(),  _
         Display(Order:=0),  _
         Editable(false, AllowInitialValue:=true),  _
         Key(),  _
         RoundtripOriginal()>  _
        Public Property ProjectID() As Integer
            Get
                Return Me._projectID
            End Get
            Set
                ' As with the other keys, there is no RaiseDataMemberChanging, so a new ProjectID
                ' is not recorded as a modified member.
                If (Me._projectID <> value) Then
                    ' The new ProjectID is validated first. A throw leaves the old key and raises
                    ' no PropertyChanged.
                    Me.ValidateProperty("ProjectID", value)
                    Me._projectID = value
                    Me.RaisePropertyChanged("ProjectID")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' Order 1 puts ProjectNumber directly after ProjectID.
        ''' </summary>
        <DataMember(),  _
         Display(Order:=1)>  _
        Public Property ProjectNumber() As String
            Get
                Return Me._projectNumber
            End Get
            Set
                If (Not (String.Equals(Me._projectNumber, value) = true)) Then
                    Me.RaiseDataMemberChanging("ProjectNumber")
                    Me.ValidateProperty("ProjectNumber", value)
                    Me._projectNumber = value
                    Me.RaiseDataMemberChanged("ProjectNumber")
                End If
            End Set
        End Property
        
        <DataMember(),  _
         Display(Order:=2)>  _
        Public Property Version() As String
            Get
                Return Me._version
            End Get
            Set
                ' Example: replacing "1.0" with "1.00" counts as a change here, since the strings
                ' differ ordinally.
                If (Not (String.Equals(Me._version, value) = true)) Then
                    Me.RaiseDataMemberChanging("Version")
                    Me.ValidateProperty("Version", value)
                    Me._version = value
                    Me.RaiseDataMemberChanged("Version")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' YleLibraryID is a serialized string with no Display order and no StringLength limit.
        ''' </summary>
        <DataMember()>  _
        Public Property YleLibraryID() As String
            Get
                Return Me._yleLibraryID
            End Get
            Set
                If (Not (String.Equals(Me._yleLibraryID, value) = true)) Then
                    Me.RaiseDataMemberChanging("YleLibraryID")
                    Me.ValidateProperty("YleLibraryID", value)
                    Me._yleLibraryID = value
                    Me.RaiseDataMemberChanged("YleLibraryID")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' Identity matches ProjectID and must stay in step with the Key attribute.
        ''' </summary>
        Public Overrides Function GetIdentity() As Object
            ' Returns the current ProjectID field, so any later assignment to the key changes the
            ' reported identity.
            Return Me._projectID
        End Function
        
    End Class
    
End Namespace
