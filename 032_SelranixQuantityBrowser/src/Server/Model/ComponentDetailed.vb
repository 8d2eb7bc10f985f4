Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports System.Runtime.Serialization
Imports System.ServiceModel.DomainServices.Client

Namespace Server.Model

    ''' <summary>
    ''' The contract namespace must match the one the server uses for this type. If the two differ,
    ''' serialized members no longer line up between client and server.
    ''' </summary>
    <DataContract([Namespace]:="http://schemas.datacontract.org/2004/07/Selranix.QuantityBrowser.Server.Model")>
    Public NotInheritable Class ComponentDetailed
        Inherits Entity

        ''' <summary>
        ''' Starts as Nothing on a new instance. Because the DataMember attribute sits on the
        ''' property and not on this field, the serializer reads and writes the value through the
        ''' getter and setter.
        ''' </summary>
        Private _budgetCode As String

        ''' <summary>
        ''' Starts False, so on a new instance assigning False is no change and raises nothing. Only
        ''' assigning True runs the change events.
        ''' </summary>
        Private _budgetLowerLinkDifferent As Boolean

        ''' <summary>
        ''' Starts as Nothing. BudgetName's setter compares it with the same exact string rule as
        ''' BudgetCode.
        ''' </summary>
        Private _budgetName As String

        ''' <summary>
        ''' This is the first of three key parts. Editable(False, AllowInitialValue) lets the value
        ''' be given while the entity is new, and ValidateProperty enforces that rule.
        ''' RoundtripOriginal sends the loaded value back with updates.
        ''' </summary>
        <DataMember(), [Editable](False, AllowInitialValue:=True), Key(), RoundtripOriginal()>
        Public Property BuildingElement_ID() As Integer
            Get
                ' The getter does no validation and raises nothing, so reading a key never affects
                ' change tracking or the identity.
                Return _buildingElement_ID
            End Get
            Set(ByVal value As Integer)
                ' Key setters raise only PropertyChanged, not the data member changing and changed
                ' pair, so assigning a key is not tracked as an edit. An equal value returns early
                ' without validating or notifying.
                If (Me._buildingElement_ID <> value) Then
                    ' Validation runs before the field changes. If it rejects the value, the old
                    ' key and the identity GetIdentity builds from it stay as they were.
                    Me.ValidateProperty("BuildingElement_ID", value)
                    ' GetIdentity reads this field directly, so it returns a different key from
                    ' the next call on. For example, with ComponentID 7 and LocationCode "A",
                    ' changing this from 12 to 15 moves the identity from (12, 7, "A") to (15, 7,
                    ' "A").
                    Me._buildingElement_ID = value
                    ' The names passed here and to ValidateProperty are plain strings the compiler
                    ' does not check, so they must match the property name exactly or listeners
                    ' and validation look up the wrong member.
                    Me.RaisePropertyChanged("BuildingElement_ID")
                End If
            End Set
        End Property

        ''' <summary>
        ''' The same shape repeats in every tracked property below: a backing field, a getter that
        ''' returns it, and a setter that skips equal values and otherwise raises changing,
        ''' validates, assigns and raises changed, passing the property name as a string.
        ''' </summary>
        <DataMember()>
        Public Property BudgetCode() As String
            Get
                ' Returns Nothing until a value is assigned or loaded.
                Return Me._budgetCode
            End Get
            Set(ByVal value As String)
                ' The shared String.Equals accepts Nothing on either side and compares ordinally
                ' with case. Nothing and an empty string count as different, so replacing one with
                ' the other raises the events.
                If (String.Equals(Me._budgetCode, value) = False) Then
                    ' Changing must fire before the field is written so the entity can capture its
                    ' pre-edit state. Every tracked setter in this file keeps the same order:
                    ' changing, validate, assign, changed.
                    Me.RaiseDataMemberChanging("BudgetCode")
                    ' Validation sees the incoming value before it is assigned, so a rejected
                    ' value never reaches the field.
                    Me.ValidateProperty("BudgetCode", value)
                    Me._budgetCode = value
                    ' Changed is raised after the field holds the new value, so handlers that read
                    ' BudgetCode get the new text. For example, replacing "ABC" with "abc" raises
                    ' both events, because the ordinal comparison treats the case change as a new
                    ' value.
                    Me.RaiseDataMemberChanged("BudgetCode")
                End If
            End Set
        End Property

        <DataMember()>
        Public Property BudgetLowerLinkDifferent() As Boolean
            Get
                Return Me._budgetLowerLinkDifferent
            End Get
            Set(ByVal value As Boolean)
                ' This test is true only when the flag actually flips, so setting the same Boolean
                ' again does nothing.
                If ((Me._budgetLowerLinkDifferent = value) = False) Then
                    ' Example: with the flag False, assigning True raises changing, validates,
                    ' stores True and raises changed. Assigning True a second time stops at the
                    ' test above.
                    Me.RaiseDataMemberChanging("BudgetLowerLinkDifferent")
                    Me.ValidateProperty("BudgetLowerLinkDifferent", value)
                    Me._budgetLowerLinkDifferent = value
                    Me.RaiseDataMemberChanged("BudgetLowerLinkDifferent")
                End If
            End Set
        End Property

        <DataMember()>
        Public Property BudgetName() As String
            Get
                Return Me._budgetName
            End Get
            Set(ByVal value As String)
                ' Same rule as BudgetCode: the comparison is exact, so "Main" and "Main " with a
                ' trailing space differ, and replacing one with the other counts as an edit.
                If (String.Equals(Me._budgetName, value) = False) Then
                    Me.RaiseDataMemberChanging("BudgetName")
                    Me.ValidateProperty("BudgetName", value)
                    Me._budgetName = value
                    Me.RaiseDataMemberChanged("BudgetName")
                End If
            End Set
        End Property

        ''' <summary>
        ''' CalcCode and CalcDescription follow the string pattern of BudgetCode. No other property
        ''' in this class reads or updates either of them when the other changes.
        ''' </summary>
        <DataMember()>
        Public Property CalcCode() As String
            Get
                Return Me._calcCode
            End Get
            Set(ByVal value As String)
                If (String.Equals(Me._calcCode, value) = False) Then
                    Me.RaiseDataMemberChanging("CalcCode")
                    Me.ValidateProperty("CalcCode", value)
                    Me._calcCode = value
                    Me.RaiseDataMemberChanged("CalcCode")
                End If
            End Set
        End Property

        <DataMember()>
        Public Property CalcDescription() As String
            Get
                Return Me._calcDescription
            End Get
            Set(ByVal value As String)
                If (String.Equals(Me._calcDescription, value) = False) Then
                    Me.RaiseDataMemberChanging("CalcDescription")
                    Me.ValidateProperty("CalcDescription", value)
                    Me._calcDescription = value
                    Me.RaiseDataMemberChanged("CalcDescription")
                End If
            End Set
        End Property

        <DataMember()>
        Public Property ClassCode() As String
            Get
                Return Me._classCode
            End Get
            Set(ByVal value As String)
                ' ClassCode is stored independently of ElementClassCode, so setting one leaves the
                ' other unchanged.
                If (String.Equals(Me._classCode, value) = False) Then
                    Me.RaiseDataMemberChanging("ClassCode")
                    Me.ValidateProperty("ClassCode", value)
                    Me._classCode = value
                    Me.RaiseDataMemberChanged("ClassCode")
                End If
            End Set
        End Property

        <DataMember()>
        Public Property Code() As String
            Get
                Return Me._code
            End Get
            Set(ByVal value As String)
                ' Code and Name are tracked separately, so editing both raises two changing and
                ' changed pairs, one per property that actually changed.
                If (String.Equals(Me._code, value) = False) Then
                    Me.RaiseDataMemberChanging("Code")
                    Me.ValidateProperty("Code", value)
                    Me._code = value
                    Me.RaiseDataMemberChanged("Code")
                End If
            End Set
        End Property

        ''' <summary>
        ''' This is the second key part, with the same editing and notification rules as
        ''' BuildingElement_ID.
        ''' </summary>
        <DataMember(), [Editable](False, AllowInitialValue:=True), Key(), RoundtripOriginal()>
        Public Property ComponentID() As Integer
            Get
                ' Returns 0 on a new instance until set, because the Integer field has no other
                ' initial value.
                Return Me._componentID
            End Get
            Set(ByVal value As Integer)
                ' On a new instance the field is 0, so assigning 0 returns here without validating
                ' or notifying. Assigning 7 validates, stores 7 and raises PropertyChanged.
                If (Me._componentID <> value) Then
                    Me.ValidateProperty("ComponentID", value)
                    Me._componentID = value
                    Me.RaisePropertyChanged("ComponentID")
                End If
            End Set
        End Property

        ''' <summary>
        ''' Nothing means no value is present, which is not the same as 0. All Nullable(Of Double)
        ''' properties below follow the same comparison rule.
        ''' </summary>
        <DataMember()>
        Public Property CostPercent() As Nullable(Of Double)
            Get
                ' Returns Nothing until a number is assigned or loaded, so callers must test
                ' HasValue before reading Value.
                Return Me._costPercent
            End Get
            Set(ByVal value As Nullable(Of Double))
                ' Nullable Equals treats two Nothing values as equal. Unlike =, it also treats NaN
                ' as equal to NaN, so assigning NaN over NaN is not a change. Nothing and 0
                ' differ, so clearing a value to Nothing is a change.
                If (Me._costPercent.Equals(value) = False) Then
                    ' Example: assigning 12.5 over 12.5 stops at the test. Replacing 12.5 with
                    ' Nothing, or Nothing with 0, both reach this point and raise the full event
                    ' sequence.
                    Me.RaiseDataMemberChanging("CostPercent")
                    Me.ValidateProperty("CostPercent", value)
                    Me._costPercent = value
                    Me.RaiseDataMemberChanged("CostPercent")
                End If
            End Set
        End Property

        <DataMember()>
        Public Property CostPerUnit() As Nullable(Of Double)
            Get
                Return Me._costPerUnit
            End Get
            Set(ByVal value As Nullable(Of Double))
                ' Uses the same Nullable comparison as CostPercent. Only an exact Double match
                ' skips, so 2.0 replaced by 2.0000001 counts as a change.
                If (Me._costPerUnit.Equals(value) = False) Then
                    Me.RaiseDataMemberChanging("CostPerUnit")
                    Me.ValidateProperty("CostPerUnit", value)
                    Me._costPerUnit = value
                    Me.RaiseDataMemberChanged("CostPerUnit")
                End If
            End Set
        End Property

        <DataMember()>
        Public Property ElementClassCode() As String
            Get
                Return Me._elementClassCode
            End Get
            Set(ByVal value As String)
                ' ElementClassCode and ElementClassDescription use the string pattern. The class
                ' keeps no link between a code and its description, so changing one never updates
                ' the other.
                If (String.Equals(Me._elementClassCode, value) = False) Then
                    Me.RaiseDataMemberChanging("ElementClassCode")
                    Me.ValidateProperty("ElementClassCode", value)
                    Me._elementClassCode = value
                    Me.RaiseDataMemberChanged("ElementClassCode")
                End If
            End Set
        End Property

        <DataMember()>
        Public Property ElementClassDescription() As String
            Get
                Return Me._elementClassDescription
            End Get
            Set(ByVal value As String)
                If (String.Equals(Me._elementClassDescription, value) = False) Then
                    Me.RaiseDataMemberChanging("ElementClassDescription")
                    Me.ValidateProperty("ElementClassDescription", value)
                    Me._elementClassDescription = value
                    Me.RaiseDataMemberChanged("ElementClassDescription")
                End If
            End Set
        End Property

        <DataMember()>
        Public Property ElementCode() As String
            Get
                Return Me._elementCode
            End Get
            Set(ByVal value As String)
                ' ElementCode and ElementName, like the other code and name pairs here, are
                ' independent string members with no cross-checks in this class.
                If (String.Equals(Me._elementCode, value) = False) Then
                    Me.RaiseDataMemberChanging("ElementCode")
                    Me.ValidateProperty("ElementCode", value)
                    Me._elementCode = value
                    Me.RaiseDataMemberChanged("ElementCode")
                End If
            End Set
        End Property

        <DataMember()>
        Public Property ElementName() As String
            Get
                Return Me._elementName
            End Get
            Set(ByVal value As String)
                If (String.Equals(Me._elementName, value) = False) Then
                    Me.RaiseDataMemberChanging("ElementName")
                    Me.ValidateProperty("ElementName", value)
                    Me._elementName = value
                    Me.RaiseDataMemberChanged("ElementName")
                End If
            End Set
        End Property

        <DataMember()>
        Public Property GroupCode() As String
            Get
                Return Me._groupCode
            End Get
            Set(ByVal value As String)
                If (String.Equals(Me._groupCode, value) = False) Then
                    Me.RaiseDataMemberChanging("GroupCode")
                    Me.ValidateProperty("GroupCode", value)
                    Me._groupCode = value
                    Me.RaiseDataMemberChanged("GroupCode")
                End If
            End Set
        End Property

        <DataMember()>
        Public Property GroupName() As String
            Get
                Return Me._groupName
            End Get
            Set(ByVal value As String)
                If (String.Equals(Me._groupName, value) = False) Then
                    Me.RaiseDataMemberChanging("GroupName")
                    Me.ValidateProperty("GroupName", value)
                    Me._groupName = value
                    Me.RaiseDataMemberChanged("GroupName")
                End If
            End Set
        End Property

        <DataMember()>
        Public Property HoursPercent() As Nullable(Of Double)
            Get
                Return Me._hoursPercent
            End Get
            Set(ByVal value As Nullable(Of Double))
                ' HoursPercent and HoursPerUnit use the Nullable comparison described at
                ' CostPercent. Nothing in this class computes one from the other or from Quantity.
                If (Me._hoursPercent.Equals(value) = False) Then
                    Me.RaiseDataMemberChanging("HoursPercent")
                    Me.ValidateProperty("HoursPercent", value)
                    Me._hoursPercent = value
                    Me.RaiseDataMemberChanged("HoursPercent")
                End If
            End Set
        End Property

        <DataMember()>
        Public Property HoursPerUnit() As Nullable(Of Double)
            Get
                Return Me._hoursPerUnit
            End Get
            Set(ByVal value As Nullable(Of Double))
                If (Me._hoursPerUnit.Equals(value) = False) Then
                    Me.RaiseDataMemberChanging("HoursPerUnit")
                    Me.ValidateProperty("HoursPerUnit", value)
                    Me._hoursPerUnit = value
                    Me.RaiseDataMemberChanged("HoursPerUnit")
                End If
            End Set
        End Property

        ''' <summary>
        ''' LaborCostClass1 through LaborCostClass9 and LaborCostClassOther are ten parallel
        ''' Nullable(Of Double) members with identical setters. Adding another would need its own
        ''' property, field and string name following the same pattern.
        ''' </summary>
        <DataMember()>
        Public Property LaborCostClass1() As Nullable(Of Double)
            Get
                Return Me._laborCostClass1
            End Get
            Set(ByVal value As Nullable(Of Double))
                ' Each of these ten setters compares, validates and notifies on its own. Editing
                ' several labor classes therefore raises one event pair for each property whose
                ' value actually changed.
                If (Me._laborCostClass1.Equals(value) = False) Then
                    Me.RaiseDataMemberChanging("LaborCostClass1")
                    Me.ValidateProperty("LaborCostClass1", value)
                    Me._laborCostClass1 = value
                    Me.RaiseDataMemberChanged("LaborCostClass1")
                End If
            End Set
        End Property

        <DataMember()>
        Public Property LaborCostClass2() As Nullable(Of Double)
            Get
                Return Me._laborCostClass2
            End Get
            Set(ByVal value As Nullable(Of Double))
                If (Me._laborCostClass2.Equals(value) = False) Then
                    Me.RaiseDataMemberChanging("LaborCostClass2")
                    Me.ValidateProperty("LaborCostClass2", value)
                    Me._laborCostClass2 = value
                    Me.RaiseDataMemberChanged("LaborCostClass2")
                End If
            End Set
        End Property

        <DataMember()>
        Public Property LaborCostClass3() As Nullable(Of Double)
            Get
                Return Me._laborCostClass3
            End Get
            Set(ByVal value As Nullable(Of Double))
                If (Me._laborCostClass3.Equals(value) = False) Then
                    Me.RaiseDataMemberChanging("LaborCostClass3")
                    Me.ValidateProperty("LaborCostClass3", value)
                    Me._laborCostClass3 = value
                    Me.RaiseDataMemberChanged("LaborCostClass3")
                End If
            End Set
        End Property

        <DataMember()>
        Public Property LaborCostClass4() As Nullable(Of Double)
            Get
                Return Me._laborCostClass4
            End Get
            Set(ByVal value As Nullable(Of Double))
                If (Me._laborCostClass4.Equals(value) = False) Then
                    Me.RaiseDataMemberChanging("LaborCostClass4")
                    Me.ValidateProperty("LaborCostClass4", value)
                    Me._laborCostClass4 = value
                    Me.RaiseDataMemberChanged("LaborCostClass4")
                End If
            End Set
        End Property

        <DataMember()>
        Public Property LaborCostClass5() As Nullable(Of Double)
            Get
                Return Me._laborCostClass5
            End Get
            Set(ByVal value As Nullable(Of Double))
                If (Me._laborCostClass5.Equals(value) = False) Then
                    Me.RaiseDataMemberChanging("LaborCostClass5")
                    Me.ValidateProperty("LaborCostClass5", value)
                    Me._laborCostClass5 = value
                    Me.RaiseDataMemberChanged("LaborCostClass5")
                End If
            End Set
        End Property

        <DataMember()>
        Public Property LaborCostClass6() As Nullable(Of Double)
            Get
                Return Me._laborCostClass6
            End Get
            Set(ByVal value As Nullable(Of Double))
                If (Me._laborCostClass6.Equals(value) = False) Then
                    Me.RaiseDataMemberChanging("LaborCostClass6")
                    Me.ValidateProperty("LaborCostClass6", value)
                    Me._laborCostClass6 = value
                    Me.RaiseDataMemberChanged("LaborCostClass6")
                End If
            End Set
        End Property

        <DataMember()>
        Public Property LaborCostClass7() As Nullable(Of Double)
            Get
                Return Me._laborCostClass7
            End Get
            Set(ByVal value As Nullable(Of Double))
                If (Me._laborCostClass7.Equals(value) = False) Then
                    Me.RaiseDataMemberChanging("LaborCostClass7")
                    Me.ValidateProperty("LaborCostClass7", value)
                    Me._laborCostClass7 = value
                    Me.RaiseDataMemberChanged("LaborCostClass7")
                End If
            End Set
        End Property

        <DataMember()>
        Public Property LaborCostClass8() As Nullable(Of Double)
            Get
                Return Me._laborCostClass8
            End Get
            Set(ByVal value As Nullable(Of Double))
                If (Me._laborCostClass8.Equals(value) = False) Then
                    Me.RaiseDataMemberChanging("LaborCostClass8")
                    Me.ValidateProperty("LaborCostClass8", value)
                    Me._laborCostClass8 = value
                    Me.RaiseDataMemberChanged("LaborCostClass8")
                End If
            End Set
        End Property

        <DataMember()>
        Public Property LaborCostClass9() As Nullable(Of Double)
            Get
                Return Me._laborCostClass9
            End Get
            Set(ByVal value As Nullable(Of Double))
                If (Me._laborCostClass9.Equals(value) = False) Then
                    Me.RaiseDataMemberChanging("LaborCostClass9")
                    Me.ValidateProperty("LaborCostClass9", value)
                    Me._laborCostClass9 = value
                    Me.RaiseDataMemberChanged("LaborCostClass9")
                End If
            End Set
        End Property

        <DataMember()>
        Public Property LaborCostClassOther() As Nullable(Of Double)
            Get
                Return Me._laborCostClassOther
            End Get
            Set(ByVal value As Nullable(Of Double))
                ' LaborCostClassOther is not derived from the nine numbered classes here. It is
                ' stored and tracked just like them.
                If (Me._laborCostClassOther.Equals(value) = False) Then
                    Me.RaiseDataMemberChanging("LaborCostClassOther")
                    Me.ValidateProperty("LaborCostClassOther", value)
                    Me._laborCostClassOther = value
                    Me.RaiseDataMemberChanged("LaborCostClassOther")
                End If
            End Set
        End Property

        ''' <summary>
        ''' This is the third key part and the only one GetIdentity tests. While it is Nothing the
        ''' entity has no identity, even when both integer parts are set.
        ''' </summary>
        <DataMember(), [Editable](False, AllowInitialValue:=True), Key(), RoundtripOriginal()>
        Public Property LocationCode() As String
            Get
                ' Returns Nothing until set. GetIdentity reads the field directly rather than
                ' calling this getter.
                Return Me._locationCode
            End Get
            Set(ByVal value As String)
                ' This string test also decides when the identity changes. Changing "a" to "A"
                ' passes it, and once stored, GetIdentity returns a different key.
                If (String.Equals(Me._locationCode, value) = False) Then
                    Me.ValidateProperty("LocationCode", value)
                    ' Assigning Nothing here returns the entity to having no identity, and
                    ' assigning any other string gives it one, since GetIdentity tests only this
                    ' field.
                    Me._locationCode = value
                    Me.RaisePropertyChanged("LocationCode")
                End If
            End Set
        End Property

        <DataMember()>
        Public Property LocationName() As String
            Get
                Return Me._locationName
            End Get
            Set(ByVal value As String)
                ' LocationName is tracked as an ordinary edit, unlike LocationCode, so renaming a
                ' location records a change while the key stays the same.
                If (String.Equals(Me._locationName, value) = False) Then
                    Me.RaiseDataMemberChanging("LocationName")
                    Me.ValidateProperty("LocationName", value)
                    Me._locationName = value
                    Me.RaiseDataMemberChanged("LocationName")
                End If
            End Set
        End Property

        <DataMember()>
        Public Property Name() As String
            Get
                Return Me._name
            End Get
            Set(ByVal value As String)
                If (String.Equals(Me._name, value) = False) Then
                    Me.RaiseDataMemberChanging("Name")
                    Me.ValidateProperty("Name", value)
                    Me._name = value
                    Me.RaiseDataMemberChanged("Name")
                End If
            End Set
        End Property

        <DataMember()>
        Public Property ProcurementCode() As String
            Get
                Return Me._procurementCode
            End Get
            Set(ByVal value As String)
                If (String.Equals(Me._procurementCode, value) = False) Then
                    Me.RaiseDataMemberChanging("ProcurementCode")
                    Me.ValidateProperty("ProcurementCode", value)
                    Me._procurementCode = value
                    Me.RaiseDataMemberChanged("ProcurementCode")
                End If
            End Set
        End Property

        <DataMember()>
        Public Property ProcurementLowerLinkDifferent() As Boolean
            Get
                Return Me._procurementLowerLinkDifferent
            End Get
            Set(ByVal value As Boolean)
                ' Uses the same flip test as BudgetLowerLinkDifferent. The three
                ' LowerLinkDifferent flags are independent, and setting one never changes the
                ' others.
                If ((Me._procurementLowerLinkDifferent = value) = False) Then
                    Me.RaiseDataMemberChanging("ProcurementLowerLinkDifferent")
                    Me.ValidateProperty("ProcurementLowerLinkDifferent", value)
                    Me._procurementLowerLinkDifferent = value
                    Me.RaiseDataMemberChanged("ProcurementLowerLinkDifferent")
                End If
            End Set
        End Property

        <DataMember()>
        Public Property ProcurementName() As String
            Get
                Return Me._procurementName
            End Get
            Set(ByVal value As String)
                If (String.Equals(Me._procurementName, value) = False) Then
                    Me.RaiseDataMemberChanging("ProcurementName")
                    Me.ValidateProperty("ProcurementName", value)
                    Me._procurementName = value
                    Me.RaiseDataMemberChanged("ProcurementName")
                End If
            End Set
        End Property

        <DataMember()>
        Public Property Quantity() As Nullable(Of Double)
            Get
                Return Me._quantity
            End Get
            Set(ByVal value As Nullable(Of Double))
                ' Quantity uses the Nullable comparison described at CostPercent. The class does
                ' not recompute TotalCost, TotalHours or any per-unit value when it changes.
                If (Me._quantity.Equals(value) = False) Then
                    Me.RaiseDataMemberChanging("Quantity")
                    Me.ValidateProperty("Quantity", value)
                    Me._quantity = value
                    Me.RaiseDataMemberChanged("Quantity")
                End If
            End Set
        End Property

        <DataMember()>
        Public Property ScheduleCode() As String
            Get
                Return Me._scheduleCode
            End Get
            Set(ByVal value As String)
                If (String.Equals(Me._scheduleCode, value) = False) Then
                    Me.RaiseDataMemberChanging("ScheduleCode")
                    Me.ValidateProperty("ScheduleCode", value)
                    Me._scheduleCode = value
                    Me.RaiseDataMemberChanged("ScheduleCode")
                End If
            End Set
        End Property

        <DataMember()>
        Public Property ScheduleEndDate() As Nullable(Of Date)
            Get
                Return Me._scheduleEndDate
            End Get
            Set(ByVal value As Nullable(Of Date))
                ' DateTime equality compares ticks and ignores Kind. A local and a UTC value with
                ' the same ticks therefore count as unchanged.
                If (Me._scheduleEndDate.Equals(value) = False) Then
                    ' Time of day is part of the comparison. A date at midnight and the same date
                    ' at 08:00 differ in ticks, so replacing one with the other counts as a
                    ' change.
                    Me.RaiseDataMemberChanging("ScheduleEndDate")
                    Me.ValidateProperty("ScheduleEndDate", value)
                    Me._scheduleEndDate = value
                    Me.RaiseDataMemberChanged("ScheduleEndDate")
                End If
            End Set
        End Property

        <DataMember()>
        Public Property ScheduleLowerLinkDifferent() As Boolean
            Get
                Return Me._scheduleLowerLinkDifferent
            End Get
            Set(ByVal value As Boolean)
                If ((Me._scheduleLowerLinkDifferent = value) = False) Then
                    Me.RaiseDataMemberChanging("ScheduleLowerLinkDifferent")
                    Me.ValidateProperty("ScheduleLowerLinkDifferent", value)
                    Me._scheduleLowerLinkDifferent = value
                    Me.RaiseDataMemberChanged("ScheduleLowerLinkDifferent")
                End If
            End Set
        End Property

        <DataMember()>
        Public Property ScheduleName() As String
            Get
                Return Me._scheduleName
            End Get
            Set(ByVal value As String)
                If (String.Equals(Me._scheduleName, value) = False) Then
                    Me.RaiseDataMemberChanging("ScheduleName")
                    Me.ValidateProperty("ScheduleName", value)
                    Me._scheduleName = value
                    Me.RaiseDataMemberChanged("ScheduleName")
                End If
            End Set
        End Property

        <DataMember()>
        Public Property ScheduleStartDate() As Nullable(Of Date)
            Get
                Return Me._scheduleStartDate
            End Get
            Set(ByVal value As Nullable(Of Date))
                ' As with ScheduleEndDate, Nothing and a date differ, so clearing the start date
                ' is an edit and raises the full event sequence.
                If (Me._scheduleStartDate.Equals(value) = False) Then
                    Me.RaiseDataMemberChanging("ScheduleStartDate")
                    ' This setter checks only its own value. It does not compare against
                    ' ScheduleEndDate, so no order between start and end is enforced here.
                    Me.ValidateProperty("ScheduleStartDate", value)
                    Me._scheduleStartDate = value
                    Me.RaiseDataMemberChanged("ScheduleStartDate")
                End If
            End Set
        End Property

        <DataMember()>
        Public Property SpaceCode() As String
            Get
                Return Me._spaceCode
            End Get
            Set(ByVal value As String)
                ' SpaceCode follows the exact string rule of the other code properties, with no
                ' link to LocationCode in this class.
                If (String.Equals(Me._spaceCode, value) = False) Then
                    Me.RaiseDataMemberChanging("SpaceCode")
                    Me.ValidateProperty("SpaceCode", value)
                    Me._spaceCode = value
                    Me.RaiseDataMemberChanged("SpaceCode")
                End If
            End Set
        End Property

        ''' <summary>
        ''' The attributes are non-editable and read-only with no AllowInitialValue, so unlike the
        ''' keys there is no allowance for a new entity. Like the keys it raises only
        ''' PropertyChanged, so a change is not tracked as an edit.
        ''' </summary>
        <DataMember(), [Editable](False), [ReadOnly](True)>
        Public Property TotalCost() As Nullable(Of Double)
            Get
                Return Me._totalCost
            End Get
            Set(ByVal value As Nullable(Of Double))
                ' Uses the Nullable comparison of CostPercent. An equal total returns here without
                ' calling validation.
                If (Me._totalCost.Equals(value) = False) Then
                    ' Validation still runs on each real change. Whatever the Editable and
                    ' ReadOnly attributes make it do happens before the field is written.
                    Me.ValidateProperty("TotalCost", value)
                    Me._totalCost = value
                    Me.RaisePropertyChanged("TotalCost")
                End If
            End Set
        End Property

        ''' <summary>
        ''' Same attributes and notification rules as TotalCost.
        ''' </summary>
        <DataMember(), [Editable](False), [ReadOnly](True)>
        Public Property TotalHours() As Nullable(Of Double)
            Get
                Return Me._totalHours
            End Get
            Set(ByVal value As Nullable(Of Double))
                If (Me._totalHours.Equals(value) = False) Then
                    Me.ValidateProperty("TotalHours", value)
                    Me._totalHours = value
                    Me.RaisePropertyChanged("TotalHours")
                End If
            End Set
        End Property

        <DataMember()>
        Public Property Unit() As String
            Get
                Return Me._unit
            End Get
            Set(ByVal value As String)
                ' Unit is a free string with no link to Quantity in this class. Under the ordinal
                ' comparison, "m" and "M" count as different units.
                If (String.Equals(Me._unit, value) = False) Then
                    Me.RaiseDataMemberChanging("Unit")
                    Me.ValidateProperty("Unit", value)
                    Me._unit = value
                    Me.RaiseDataMemberChanged("Unit")
                End If
            End Set
        End Property

        ''' <summary>
        ''' In this class only the property setters write these fields, so every change made through
        ''' a property is validated and announced.
        ''' </summary>
        Private _buildingElement_ID As Integer

        ''' <summary>
        ''' Backs CalcCode and starts as Nothing.
        ''' </summary>
        Private _calcCode As String

        Private _calcDescription As String

        Private _classCode As String

        Private _code As String

        ''' <summary>
        ''' Backs the second key part. It starts at 0, which GetIdentity cannot tell apart from an
        ''' assigned 0.
        ''' </summary>
        Private _componentID As Integer

        ''' <summary>
        ''' Starts as Nothing, so a new entity reports no CostPercent rather than 0.
        ''' </summary>
        Private _costPercent As System.Nullable(Of Double)

        Private _costPerUnit As System.Nullable(Of Double)

        Private _elementClassCode As String

        Private _elementClassDescription As String

        Private _elementCode As String

        Private _elementName As String

        Private _groupCode As String

        Private _groupName As String

        Private _hoursPercent As System.Nullable(Of Double)

        Private _hoursPerUnit As System.Nullable(Of Double)

        Private _laborCostClass1 As System.Nullable(Of Double)

        Private _laborCostClass2 As System.Nullable(Of Double)

        Private _laborCostClass3 As System.Nullable(Of Double)

        Private _laborCostClass4 As System.Nullable(Of Double)

        Private _laborCostClass5 As System.Nullable(Of Double)

        Private _laborCostClass6 As System.Nullable(Of Double)

        Private _laborCostClass7 As System.Nullable(Of Double)

        Private _laborCostClass8 As System.Nullable(Of Double)

        Private _laborCostClass9 As System.Nullable(Of Double)

        Private _laborCostClassOther As System.Nullable(Of Double)

        ''' <summary>
        ''' This is the only field GetIdentity tests for Nothing. Assigning it is what turns a new
        ''' entity into one with a key.
        ''' </summary>
        Private _locationCode As String

        Private _locationName As String

        Private _name As String

        Private _procurementCode As String

        ''' <summary>
        ''' Starts False, like the other two LowerLinkDifferent flags.
        ''' </summary>
        Private _procurementLowerLinkDifferent As Boolean

        Private _procurementName As String

        Private _quantity As System.Nullable(Of Double)

        Private _scheduleCode As String

        ''' <summary>
        ''' Starts as Nothing, so a new entity has no schedule dates until they are assigned or
        ''' loaded.
        ''' </summary>
        Private _scheduleEndDate As System.Nullable(Of Date)

        Private _scheduleLowerLinkDifferent As Boolean

        Private _scheduleName As String

        Private _scheduleStartDate As System.Nullable(Of Date)

        Private _spaceCode As String

        ''' <summary>
        ''' Written only through the TotalCost setter in this class. Nothing here sums the labor
        ''' classes or multiplies Quantity into it.
        ''' </summary>
        Private _totalCost As System.Nullable(Of Double)

        ''' <summary>
        ''' Written only through the TotalHours setter. It is not computed from HoursPerUnit or
        ''' Quantity here.
        ''' </summary>
        Private _totalHours As System.Nullable(Of Double)

        Private _unit As String

        ''' <summary>
        ''' Builds a fresh three-part key from the current key fields on each call, or returns
        ''' Nothing, so its result follows any key change at once. It reads the fields directly and
        ''' raises no events.
        ''' </summary>
        Public Overrides Function GetIdentity() As Object
            ' Only LocationCode can show that the key is unset, because the two Integer parts
            ' default to 0. Until LocationCode is assigned the entity reports no identity, so
            ' several new rows can exist at once without all colliding on 0, 0.
            If (Me._locationCode Is Nothing) Then
                ' Example: a new entity with BuildingElement_ID 12 and ComponentID 7 but
                ' LocationCode still Nothing returns here, because the integer parts alone cannot
                ' show whether the key was set.
                Return Nothing
            Else
                ' The order and types of the parts must match the three Key properties. Two rows
                ' are the same entity only when all three parts are equal, so (12, 7, "A") and
                ' (12, 7, "B") are distinct.
                Return EntityKey.Create(Of Integer, Integer, String)(Me._buildingElement_ID, Me._componentID, Me._locationCode)
            End If
        End Function
    End Class
End Namespace
