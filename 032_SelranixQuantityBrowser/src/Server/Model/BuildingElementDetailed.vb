' Holds one flattened building element row on the client. The row has code and name pairs for
' budget, calculation, class, procurement, schedule and location, plus space code, unit, dates and
' nullable cost, hour and quantity figures. It derives from the DomainServices client Entity, so
' every setter works through the base class. Editable members raise the data-member changing
' notification, validate, store and then raise changed, which lets the base class do its change
' tracking. The two key members and the two totals skip the changing step and only raise
' PropertyChanged. GetIdentity combines BuildingElementID and LocationCode, so the entity has no
' identity until LocationCode is set.
Imports System.ServiceModel.DomainServices.Client

Imports System.Runtime.Serialization
Imports System.ComponentModel.DataAnnotations
Imports System.ComponentModel

Namespace Server.Model
    ''' <summary>
    ''' The contract namespace is fixed rather than taken from the Visual Basic namespace, so
    ''' DataContractSerializer matches the names the server writes. Changing it, or renaming a
    ''' DataMember property, would leave that data unfilled when it is deserialized. NotInheritable
    ''' keeps subclasses from overriding the notification order used in the setters.
    ''' </summary>
    <DataContract([Namespace]:="http://schemas.datacontract.org/2004/07/Selranix.QuantityBrowser.Server.Model")> _
    Public NotInheritable Class BuildingElementDetailed
        Inherits Entity

#Region "Primitive Properties"

        ''' <summary>
        ''' Setter pattern shared by every editable member below: skip the call when the value is
        ''' unchanged, raise the changing notification so the base class can record the original
        ''' state, validate the incoming value, store it, then raise changed. Because validation
        ''' runs before the field is written, an exception from it leaves the previous value in
        ''' place.
        ''' </summary>
        <DataMember()> _
        Public Property BudgetCode() As String
            Get
                Return _budgetCode
            End Get
            Set(ByVal value As String)
                ' The shared String.Equals compares ordinally, is case-sensitive and accepts
                ' Nothing on either side. "ab" replaced by "AB" counts as a change, while Nothing
                ' replaced by Nothing raises no notifications.
                If Not String.Equals(_budgetCode, value) Then
                    Me.RaiseDataMemberChanging("BudgetCode")
                    Me.ValidateProperty("BudgetCode", value)
                    _budgetCode = value
                    Me.RaiseDataMemberChanged("BudgetCode")
                End If
            End Set
        End Property
        Private _budgetCode As String

        <DataMember()> _
        Public Property BudgetLowerLinkDifferent() As Boolean
            Get
                Return _budgetLowerLinkDifferent
            End Get
            Set(ByVal value As Boolean)
                ' Not binds more loosely than =, so this reads Not (_budgetLowerLinkDifferent =
                ' value). A new entity starts at False, so assigning False first raises nothing.
                If Not _budgetLowerLinkDifferent = value Then
                    Me.RaiseDataMemberChanging("BudgetLowerLinkDifferent")
                    Me.ValidateProperty("BudgetLowerLinkDifferent", value)
                    _budgetLowerLinkDifferent = value
                    Me.RaiseDataMemberChanged("BudgetLowerLinkDifferent")
                End If
            End Set
        End Property
        Private _budgetLowerLinkDifferent As Boolean

        ''' <summary>
        ''' Each code member has a name partner, such as BudgetCode with BudgetName. No setter keeps
        ''' a pair in step, so changing BudgetCode leaves BudgetName as it was until it is assigned
        ''' too.
        ''' </summary>
        <DataMember()> _
        Public Property BudgetName() As String
            Get
                Return _budgetName
            End Get
            Set(ByVal value As String)
                If Not String.Equals(_budgetName, value) Then
                    Me.RaiseDataMemberChanging("BudgetName")
                    Me.ValidateProperty("BudgetName", value)
                    _budgetName = value
                    Me.RaiseDataMemberChanged("BudgetName")
                End If
            End Set
        End Property
        Private _budgetName As String

        ''' <summary>
        ''' First half of the composite identity built in GetIdentity. Editable(False,
        ''' AllowInitialValue:=True) declares that the value may be given while the entity is new
        ''' but not edited afterwards. RoundtripOriginal keeps the original value so it travels back
        ''' with changes.
        ''' </summary>
        <DataMember(),
         Key(),
         Editable(False, AllowInitialValue:=True),
         RoundtripOriginal()> _
        Public Property BuildingElementID() As Integer
            Get
                Return _buildingElementID
            End Get
            Set(ByVal value As Integer)
                ' Key members do not call RaiseDataMemberChanging, so the base class's data-member
                ' change tracking is not invoked here. Only validation and PropertyChanged run,
                ' which is enough to refresh bindings.
                If Not _buildingElementID = value Then
                    Me.ValidateProperty("BuildingElementID", value)
                    _buildingElementID = value
                    Me.RaisePropertyChanged("BuildingElementID")
                End If
            End Set
        End Property
        Private _buildingElementID As Integer

        <DataMember()> _
        Public Property CalcCode() As String
            Get
                Return _calcCode
            End Get
            Set(ByVal value As String)
                If Not String.Equals(_calcCode, value) Then
                    Me.RaiseDataMemberChanging("CalcCode")
                    Me.ValidateProperty("CalcCode", value)
                    _calcCode = value
                    Me.RaiseDataMemberChanged("CalcCode")
                End If
            End Set
        End Property
        Private _calcCode As String

        <DataMember()> _
        Public Property CalcDescription() As String
            Get
                Return _calcDescription
            End Get
            Set(ByVal value As String)
                If Not String.Equals(_calcDescription, value) Then
                    Me.RaiseDataMemberChanging("CalcDescription")
                    Me.ValidateProperty("CalcDescription", value)
                    _calcDescription = value
                    Me.RaiseDataMemberChanged("CalcDescription")
                End If
            End Set
        End Property
        Private _calcDescription As String

        <DataMember()> _
        Public Property ClassCode() As String
            Get
                Return _classCode
            End Get
            Set(ByVal value As String)
                If Not String.Equals(_classCode, value) Then
                    Me.RaiseDataMemberChanging("ClassCode")
                    Me.ValidateProperty("ClassCode", value)
                    _classCode = value
                    Me.RaiseDataMemberChanged("ClassCode")
                End If
            End Set
        End Property
        Private _classCode As String

        <DataMember()> _
        Public Property ClassDescription() As String
            Get
                Return _classDescription
            End Get
            Set(ByVal value As String)
                If Not String.Equals(_classDescription, value) Then
                    Me.RaiseDataMemberChanging("ClassDescription")
                    Me.ValidateProperty("ClassDescription", value)
                    _classDescription = value
                    Me.RaiseDataMemberChanged("ClassDescription")
                End If
            End Set
        End Property
        Private _classDescription As String

        <DataMember()> _
        Public Property Code() As String
            Get
                Return _code
            End Get
            Set(ByVal value As String)
                If Not String.Equals(_code, value) Then
                    Me.RaiseDataMemberChanging("Code")
                    Me.ValidateProperty("Code", value)
                    _code = value
                    Me.RaiseDataMemberChanged("Code")
                End If
            End Set
        End Property
        Private _code As String

        ''' <summary>
        ''' CostPercent, CostPerUnit, HoursPercent and HoursPerUnit are stored exactly as given. No
        ''' setter checks a range or derives one value from another, so a percent above 100 or a
        ''' negative cost is kept unless validation rejects it.
        ''' </summary>
        <DataMember()> _
        Public Property CostPercent() As Nullable(Of Double)
            Get
                Return _costPercent
            End Get
            Set(ByVal value As Nullable(Of Double))
                ' Nullable(Of Double).Equals treats two Nothing values as equal and Nothing as
                ' different from any number, so going from 0 to Nothing raises notifications. It
                ' also treats NaN as equal to NaN, so assigning NaN a second time raises nothing.
                If Not _costPercent.Equals(value) Then
                    Me.RaiseDataMemberChanging("CostPercent")
                    Me.ValidateProperty("CostPercent", value)
                    _costPercent = value
                    Me.RaiseDataMemberChanged("CostPercent")
                End If
            End Set
        End Property
        Private _costPercent As Nullable(Of Double)

        <DataMember()> _
        Public Property CostPerUnit() As Nullable(Of Double)
            Get
                Return _costPerUnit
            End Get
            Set(ByVal value As Nullable(Of Double))
                If Not _costPerUnit.Equals(value) Then
                    Me.RaiseDataMemberChanging("CostPerUnit")
                    Me.ValidateProperty("CostPerUnit", value)
                    _costPerUnit = value
                    Me.RaiseDataMemberChanged("CostPerUnit")
                End If
            End Set
        End Property
        Private _costPerUnit As Nullable(Of Double)

        <DataMember()> _
        Public Property HoursPercent() As Nullable(Of Double)
            Get
                Return _hoursPercent
            End Get
            Set(ByVal value As Nullable(Of Double))
                If Not _hoursPercent.Equals(value) Then
                    Me.RaiseDataMemberChanging("HoursPercent")
                    Me.ValidateProperty("HoursPercent", value)
                    _hoursPercent = value
                    Me.RaiseDataMemberChanged("HoursPercent")
                End If
            End Set
        End Property
        Private _hoursPercent As Nullable(Of Double)

        <DataMember()> _
        Public Property HoursPerUnit() As Nullable(Of Double)
            Get
                Return _hoursPerUnit
            End Get
            Set(ByVal value As Nullable(Of Double))
                If Not _hoursPerUnit.Equals(value) Then
                    Me.RaiseDataMemberChanging("HoursPerUnit")
                    Me.ValidateProperty("HoursPerUnit", value)
                    _hoursPerUnit = value
                    Me.RaiseDataMemberChanged("HoursPerUnit")
                End If
            End Set
        End Property
        Private _hoursPerUnit As Nullable(Of Double)

        ''' <summary>
        ''' LaborCostClass1 through LaborCostClass9 and LaborCostClassOther are ten independent
        ''' nullable values with the same setter pattern. No setter reads another member, so
        ''' changing one never adjusts the others.
        ''' </summary>
        <DataMember()> _
        Public Property LaborCostClass1() As Nullable(Of Double)
            Get
                Return _laborCostClass1
            End Get
            Set(ByVal value As Nullable(Of Double))
                If Not _laborCostClass1.Equals(value) Then
                    Me.RaiseDataMemberChanging("LaborCostClass1")
                    Me.ValidateProperty("LaborCostClass1", value)
                    _laborCostClass1 = value
                    Me.RaiseDataMemberChanged("LaborCostClass1")
                End If
            End Set
        End Property
        Private _laborCostClass1 As Nullable(Of Double)

        <DataMember()> _
        Public Property LaborCostClass2() As Nullable(Of Double)
            Get
                Return _laborCostClass2
            End Get
            Set(ByVal value As Nullable(Of Double))
                If Not _laborCostClass2.Equals(value) Then
                    Me.RaiseDataMemberChanging("LaborCostClass2")
                    Me.ValidateProperty("LaborCostClass2", value)
                    _laborCostClass2 = value
                    Me.RaiseDataMemberChanged("LaborCostClass2")
                End If
            End Set
        End Property
        Private _laborCostClass2 As Nullable(Of Double)

        <DataMember()> _
        Public Property LaborCostClass3() As Nullable(Of Double)
            Get
                Return _laborCostClass3
            End Get
            Set(ByVal value As Nullable(Of Double))
                If Not _laborCostClass3.Equals(value) Then
                    Me.RaiseDataMemberChanging("LaborCostClass3")
                    Me.ValidateProperty("LaborCostClass3", value)
                    _laborCostClass3 = value
                    Me.RaiseDataMemberChanged("LaborCostClass3")
                End If
            End Set
        End Property
        Private _laborCostClass3 As Nullable(Of Double)

        <DataMember()> _
        Public Property LaborCostClass4() As Nullable(Of Double)
            Get
                Return _laborCostClass4
            End Get
            Set(ByVal value As Nullable(Of Double))
                If Not _laborCostClass4.Equals(value) Then
                    Me.RaiseDataMemberChanging("LaborCostClass4")
                    Me.ValidateProperty("LaborCostClass4", value)
                    _laborCostClass4 = value
                    Me.RaiseDataMemberChanged("LaborCostClass4")
                End If
            End Set
        End Property
        Private _laborCostClass4 As Nullable(Of Double)

        <DataMember()> _
        Public Property LaborCostClass5() As Nullable(Of Double)
            Get
                Return _laborCostClass5
            End Get
            Set(ByVal value As Nullable(Of Double))
                If Not _laborCostClass5.Equals(value) Then
                    Me.RaiseDataMemberChanging("LaborCostClass5")
                    Me.ValidateProperty("LaborCostClass5", value)
                    _laborCostClass5 = value
                    Me.RaiseDataMemberChanged("LaborCostClass5")
                End If
            End Set
        End Property
        Private _laborCostClass5 As Nullable(Of Double)

        <DataMember()> _
        Public Property LaborCostClass6() As Nullable(Of Double)
            Get
                Return _laborCostClass6
            End Get
            Set(ByVal value As Nullable(Of Double))
                If Not _laborCostClass6.Equals(value) Then
                    Me.RaiseDataMemberChanging("LaborCostClass6")
                    Me.ValidateProperty("LaborCostClass6", value)
                    _laborCostClass6 = value
                    Me.RaiseDataMemberChanged("LaborCostClass6")
                End If
            End Set
        End Property
        Private _laborCostClass6 As Nullable(Of Double)

        <DataMember()> _
        Public Property LaborCostClass7() As Nullable(Of Double)
            Get
                Return _laborCostClass7
            End Get
            Set(ByVal value As Nullable(Of Double))
                If Not _laborCostClass7.Equals(value) Then
                    Me.RaiseDataMemberChanging("LaborCostClass7")
                    Me.ValidateProperty("LaborCostClass7", value)
                    _laborCostClass7 = value
                    Me.RaiseDataMemberChanged("LaborCostClass7")
                End If
            End Set
        End Property
        Private _laborCostClass7 As Nullable(Of Double)

        <DataMember()> _
        Public Property LaborCostClass8() As Nullable(Of Double)
            Get
                Return _laborCostClass8
            End Get
            Set(ByVal value As Nullable(Of Double))
                If Not _laborCostClass8.Equals(value) Then
                    Me.RaiseDataMemberChanging("LaborCostClass8")
                    Me.ValidateProperty("LaborCostClass8", value)
                    _laborCostClass8 = value
                    Me.RaiseDataMemberChanged("LaborCostClass8")
                End If
            End Set
        End Property
        Private _laborCostClass8 As Nullable(Of Double)

        <DataMember()> _
        Public Property LaborCostClass9() As Nullable(Of Double)
            Get
                Return _laborCostClass9
            End Get
            Set(ByVal value As Nullable(Of Double))
                If Not _laborCostClass9.Equals(value) Then
                    Me.RaiseDataMemberChanging("LaborCostClass9")
                    Me.ValidateProperty("LaborCostClass9", value)
                    _laborCostClass9 = value
                    Me.RaiseDataMemberChanged("LaborCostClass9")
                End If
            End Set
        End Property
        Private _laborCostClass9 As Nullable(Of Double)

        <DataMember()> _
        Public Property LaborCostClassOther() As Nullable(Of Double)
            Get
                Return _laborCostClassOther
            End Get
            Set(ByVal value As Nullable(Of Double))
                If Not _laborCostClassOther.Equals(value) Then
                    Me.RaiseDataMemberChanging("LaborCostClassOther")
                    Me.ValidateProperty("LaborCostClassOther", value)
                    _laborCostClassOther = value
                    Me.RaiseDataMemberChanged("LaborCostClassOther")
                End If
            End Set
        End Property
        Private _laborCostClassOther As Nullable(Of Double)

        ''' <summary>
        ''' Second half of the identity, and the member GetIdentity checks first. While it is
        ''' Nothing the entity reports no identity, even when BuildingElementID is set.
        ''' </summary>
        <DataMember(),
         Key(),
         Editable(False, AllowInitialValue:=True),
         RoundtripOriginal()> _
        Public Property LocationCode() As String
            Get
                Return _locationCode
            End Get
            Set(ByVal value As String)
                ' The same ordinal, case-sensitive comparison applies to this key, so location
                ' codes "a1" and "A1" produce different identities.
                If Not String.Equals(_locationCode, value) Then
                    Me.ValidateProperty("LocationCode", value)
                    _locationCode = value
                    Me.RaisePropertyChanged("LocationCode")
                End If
            End Set
        End Property
        Private _locationCode As String

        <DataMember()> _
        Public Property LocationName() As String
            Get
                Return _locationName
            End Get
            Set(ByVal value As String)
                If Not String.Equals(_locationName, value) Then
                    Me.RaiseDataMemberChanging("LocationName")
                    Me.ValidateProperty("LocationName", value)
                    _locationName = value
                    Me.RaiseDataMemberChanged("LocationName")
                End If
            End Set
        End Property
        Private _locationName As String

        <DataMember()> _
        Public Property Name() As String
            Get
                Return _name
            End Get
            Set(ByVal value As String)
                If Not String.Equals(_name, value) Then
                    Me.RaiseDataMemberChanging("Name")
                    Me.ValidateProperty("Name", value)
                    _name = value
                    Me.RaiseDataMemberChanged("Name")
                End If
            End Set
        End Property
        Private _name As String

        <DataMember()> _
        Public Property ProcurementCode() As String
            Get
                Return _procurementCode
            End Get
            Set(ByVal value As String)
                If Not String.Equals(_procurementCode, value) Then
                    Me.RaiseDataMemberChanging("ProcurementCode")
                    Me.ValidateProperty("ProcurementCode", value)
                    _procurementCode = value
                    Me.RaiseDataMemberChanged("ProcurementCode")
                End If
            End Set
        End Property
        Private _procurementCode As String

        ''' <summary>
        ''' The three LowerLinkDifferent flags, for budget, procurement and schedule, are
        ''' independent of each other and of their code members. Setting ProcurementCode does not
        ''' reset this flag.
        ''' </summary>
        <DataMember()> _
        Public Property ProcurementLowerLinkDifferent() As Boolean
            Get
                Return _procurementLowerLinkDifferent
            End Get
            Set(ByVal value As Boolean)
                If Not _procurementLowerLinkDifferent = value Then
                    Me.RaiseDataMemberChanging("ProcurementLowerLinkDifferent")
                    Me.ValidateProperty("ProcurementLowerLinkDifferent", value)
                    _procurementLowerLinkDifferent = value
                    Me.RaiseDataMemberChanged("ProcurementLowerLinkDifferent")
                End If
            End Set
        End Property
        Private _procurementLowerLinkDifferent As Boolean

        <DataMember()> _
        Public Property ProcurementName() As String
            Get
                Return _procurementName
            End Get
            Set(ByVal value As String)
                If Not String.Equals(_procurementName, value) Then
                    Me.RaiseDataMemberChanging("ProcurementName")
                    Me.ValidateProperty("ProcurementName", value)
                    _procurementName = value
                    Me.RaiseDataMemberChanged("ProcurementName")
                End If
            End Set
        End Property
        Private _procurementName As String

        ''' <summary>
        ''' Quantity is never multiplied by CostPerUnit or HoursPerUnit in this class. Quantity 10
        ''' with CostPerUnit 5 leaves TotalCost at whatever was last assigned to it, not 50.
        ''' </summary>
        <DataMember()> _
        Public Property Quantity() As Nullable(Of Double)
            Get
                Return _quantity
            End Get
            Set(ByVal value As Nullable(Of Double))
                If Not _quantity.Equals(value) Then
                    Me.RaiseDataMemberChanging("Quantity")
                    Me.ValidateProperty("Quantity", value)
                    _quantity = value
                    Me.RaiseDataMemberChanged("Quantity")
                End If
            End Set
        End Property
        Private _quantity As Nullable(Of Double)

        <DataMember()> _
        Public Property ScheduleCode() As String
            Get
                Return _scheduleCode
            End Get
            Set(ByVal value As String)
                If Not String.Equals(_scheduleCode, value) Then
                    Me.RaiseDataMemberChanging("ScheduleCode")
                    Me.ValidateProperty("ScheduleCode", value)
                    _scheduleCode = value
                    Me.RaiseDataMemberChanged("ScheduleCode")
                End If
            End Set
        End Property
        Private _scheduleCode As String

        <DataMember()> _
        Public Property ScheduleEndDate() As Nullable(Of Date)
            Get
                Return _scheduleEndDate
            End Get
            Set(ByVal value As Nullable(Of Date))
                ' Nullable(Of Date).Equals compares ticks and ignores DateTimeKind. Assigning the
                ' same instant with a different Kind is therefore treated as no change, and the
                ' stored Kind stays as before.
                If Not _scheduleEndDate.Equals(value) Then
                    Me.RaiseDataMemberChanging("ScheduleEndDate")
                    Me.ValidateProperty("ScheduleEndDate", value)
                    _scheduleEndDate = value
                    Me.RaiseDataMemberChanged("ScheduleEndDate")
                End If
            End Set
        End Property
        Private _scheduleEndDate As Nullable(Of Date)

        <DataMember()> _
        Public Property ScheduleLowerLinkDifferent() As Boolean
            Get
                Return _scheduleLowerLinkDifferent
            End Get
            Set(ByVal value As Boolean)
                If Not _scheduleLowerLinkDifferent = value Then
                    Me.RaiseDataMemberChanging("ScheduleLowerLinkDifferent")
                    Me.ValidateProperty("ScheduleLowerLinkDifferent", value)
                    _scheduleLowerLinkDifferent = value
                    Me.RaiseDataMemberChanged("ScheduleLowerLinkDifferent")
                End If
            End Set
        End Property
        Private _scheduleLowerLinkDifferent As Boolean

        <DataMember()> _
        Public Property ScheduleName() As String
            Get
                Return _scheduleName
            End Get
            Set(ByVal value As String)
                If Not String.Equals(_scheduleName, value) Then
                    Me.RaiseDataMemberChanging("ScheduleName")
                    Me.ValidateProperty("ScheduleName", value)
                    _scheduleName = value
                    Me.RaiseDataMemberChanged("ScheduleName")
                End If
            End Set
        End Property
        Private _scheduleName As String

        ''' <summary>
        ''' No setter compares ScheduleStartDate with ScheduleEndDate, so an end earlier than the
        ''' start is stored as given.
        ''' </summary>
        <DataMember()> _
        Public Property ScheduleStartDate() As Nullable(Of Date)
            Get
                Return _scheduleStartDate
            End Get
            Set(ByVal value As Nullable(Of Date))
                If Not _scheduleStartDate.Equals(value) Then
                    Me.RaiseDataMemberChanging("ScheduleStartDate")
                    Me.ValidateProperty("ScheduleStartDate", value)
                    _scheduleStartDate = value
                    Me.RaiseDataMemberChanged("ScheduleStartDate")
                End If
            End Set
        End Property
        Private _scheduleStartDate As Nullable(Of Date)

        ''' <summary>
        ''' SpaceCode is one of the code members without a name partner, so it has no matching name
        ''' to keep in step.
        ''' </summary>
        <DataMember()> _
        Public Property SpaceCode() As String
            Get
                Return _spaceCode
            End Get
            Set(ByVal value As String)
                If Not String.Equals(_spaceCode, value) Then
                    Me.RaiseDataMemberChanging("SpaceCode")
                    Me.ValidateProperty("SpaceCode", value)
                    _spaceCode = value
                    Me.RaiseDataMemberChanged("SpaceCode")
                End If
            End Set
        End Property
        Private _spaceCode As String

        ''' <summary>
        ''' Editable(False) with ReadOnly(True) marks this value as not user-editable, and unlike
        ''' the key members it has no AllowInitialValue. The DataMember setter is how incoming data
        ''' fills it. It skips the changing notification and only raises PropertyChanged.
        ''' </summary>
        <DataMember(),
         Editable(False),
         [ReadOnly](True)> _
        Public Property TotalCost() As Nullable(Of Double)
            Get
                Return _totalCost
            End Get
            Set(ByVal value As Nullable(Of Double))
                If Not _totalCost.Equals(value) Then
                    Me.ValidateProperty("TotalCost", value)
                    _totalCost = value
                    Me.RaisePropertyChanged("TotalCost")
                End If
            End Set
        End Property
        Private _totalCost As Nullable(Of Double)

        ''' <summary>
        ''' Same read-only arrangement as TotalCost. HoursPerUnit, HoursPercent and Quantity never
        ''' update it.
        ''' </summary>
        <DataMember(),
         Editable(False),
         [ReadOnly](True)> _
        Public Property TotalHours() As Nullable(Of Double)
            Get
                Return _totalHours
            End Get
            Set(ByVal value As Nullable(Of Double))
                If Not _totalHours.Equals(value) Then
                    Me.ValidateProperty("TotalHours", value)
                    _totalHours = value
                    Me.RaisePropertyChanged("TotalHours")
                End If
            End Set
        End Property
        Private _totalHours As Nullable(Of Double)

        ''' <summary>
        ''' Unlike in the child entities, this Guid is an ordinary editable member and plays no part
        ''' in GetIdentity. Two rows with the same UniqueID but a different BuildingElementID or
        ''' LocationCode remain distinct.
        ''' </summary>
        <DataMember()> _
        Public Property UniqueID() As Guid
            Get
                Return _uniqueID
            End Get
            Set(ByVal value As Guid)
                ' Guid equality compares the full value, so only a different Guid raises
                ' notifications.
                If Not _uniqueID = value Then
                    Me.RaiseDataMemberChanging("UniqueID")
                    Me.ValidateProperty("UniqueID", value)
                    _uniqueID = value
                    Me.RaiseDataMemberChanged("UniqueID")
                End If
            End Set
        End Property
        Private _uniqueID As Guid

        <DataMember()> _
        Public Property Unit() As String
            Get
                Return _unit
            End Get
            Set(ByVal value As String)
                If Not String.Equals(_unit, value) Then
                    Me.RaiseDataMemberChanging("Unit")
                    Me.ValidateProperty("Unit", value)
                    _unit = value
                    Me.RaiseDataMemberChanged("Unit")
                End If
            End Set
        End Property
        Private _unit As String
#End Region


        ''' <summary>
        ''' Builds the composite key directly from the two backing fields. BuildingElementID 12 with
        ''' LocationCode "L2" gives a key over (12, "L2"), which is distinct from (12, "L3"). With
        ''' LocationCode Nothing the method returns Nothing whatever the ID is. BuildingElementID is
        ''' an Integer and cannot be Nothing, so only LocationCode needs the check.
        ''' </summary>
        Public Overrides Function GetIdentity() As Object
            If (Me._locationCode Is Nothing) Then
                Return Nothing
            End If
            Return EntityKey.Create(Me._buildingElementID, Me._locationCode)
        End Function

    End Class
End Namespace
