' Holds one flattened row on the client side of a WCF RIA Services domain context: a resource
' together with its building element, component and location, the codes and names of its budget,
' procurement, schedule, calculation, class and group, plus quantity, cost and schedule dates.
' Every property wraps one private field. Each setter ignores assignments that leave the value
' unchanged, and otherwise validates, writes and notifies, in that order. Ordinary members notify
' through the data-member changing and changed pair of the Entity base class. The four key members
' and TotalCost raise only a plain property change. The four key values together form the identity
' that GetIdentity hands to the entity framework to tell instances apart.
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports System.Runtime.Serialization
Imports System.ServiceModel.DomainServices.Client

Namespace Server.Model
    
    ''' <summary>
    ''' The contract namespace has to match the one the server serializes this type under, or
    ''' DataContractSerializer will not map incoming members onto it. Only properties marked
    ''' DataMember travel over the wire, because the private fields carry no attribute.
    ''' </summary>
    <DataContract([Namespace]:="http://schemas.datacontract.org/2004/07/Selranix.QuantityBrowser.Server.Model")>  _
    Public NotInheritable Class ResourceDetailed
        Inherits Entity
        
        ''' <summary>
        ''' Each field backs exactly one public property. Within this class only that property's
        ''' setter writes it, so validation and notification cannot be skipped, except that
        ''' GetIdentity reads the key fields directly.
        ''' </summary>
        Private _budgetCode As String
        
        Private _budgetLowerLinkDifferent As Boolean
        
        Private _budgetName As String
        
        Private _buildingElement_ID As Integer
        
        Private _calcCode As String
        
        Private _calcDescription As String
        
        Private _classCode As String
        
        Private _classDescription As String
        
        Private _component_ID As Integer
        
        Private _componentClassCode As String
        
        Private _componentCode As String
        
        Private _componentName As String
        
        ''' <summary>
        ''' Nothing here means "no value" and is a distinct state from 0.0. The same holds for
        ''' _costPerUnit and _quantity.
        ''' </summary>
        Private _costPercent As System.Nullable(Of Double)
        
        Private _costPerUnit As System.Nullable(Of Double)
        
        Private _elementClassCode As String
        
        Private _elementClassDescription As String
        
        Private _elementCode As String
        
        Private _elementName As String
        
        Private _groupCode As String
        
        Private _groupName As String
        
        ''' <summary>
        ''' One of the four key parts, and the only one that can be Nothing, since the integer keys
        ''' default to 0. GetIdentity returns Nothing for as long as this field is Nothing.
        ''' </summary>
        Private _locationCode As String
        
        Private _locationName As String
        
        Private _name As String
        
        Private _procurementCode As String
        
        Private _procurementLowerLinkDifferent As Boolean
        
        Private _procurementName As String
        
        Private _quantity As System.Nullable(Of Double)
        
        Private _resource_ID As Integer
        
        Private _scheduleCode As String
        
        ''' <summary>
        ''' Nothing means no date is set. The two schedule dates are held independently, and nothing
        ''' in this class relates one to the other.
        ''' </summary>
        Private _scheduleEndDate As System.Nullable(Of Date)
        
        Private _scheduleLowerLinkDifferent As Boolean
        
        Private _scheduleName As String
        
        Private _scheduleStartDate As System.Nullable(Of Date)
        
        Private _spaceCode As String
        
        ''' <summary>
        ''' Unlike the cost and quantity fields, this one is not nullable, so an unset total reads
        ''' as 0.0 instead of Nothing.
        ''' </summary>
        Private _totalCost As Double
        
        Private _unit As String
        
        <DataMember()>  _
        Public Property BudgetCode() As String
            Get
                Return Me._budgetCode
            End Get
            Set
                ' The shared String.Equals form accepts Nothing on either side and compares
                ' ordinally and case-sensitively. So "abc" to "ABC" counts as a change, Nothing to
                ' Nothing does not, and Nothing to "" does, because an empty string is not
                ' Nothing.
                If Not (String.Equals(Me._budgetCode, value)) Then
                    ' Changing is raised before validation and assignment, and Changed after, so
                    ' the Entity base class's change-tracking hooks see the edit from both sides.
                    ' Every non-key data member setter in this file follows this same four-step
                    ' order.
                    Me.RaiseDataMemberChanging("BudgetCode")
                    ' Validation runs before the field is written. If it throws, the field keeps
                    ' its old value, but the changing notification has already been raised.
                    Me.ValidateProperty("BudgetCode", value)
                    Me._budgetCode = value
                    Me.RaiseDataMemberChanged("BudgetCode")
                End If
            End Set
        End Property
        
        <DataMember()>  _
        Public Property BudgetLowerLinkDifferent() As Boolean
            Get
                Return Me._budgetLowerLinkDifferent
            End Get
            Set
                ' Booleans compare with =, so only a real flip from True to False or back raises
                ' notifications and validation.
                If Not (Me._budgetLowerLinkDifferent = value) Then
                    Me.RaiseDataMemberChanging("BudgetLowerLinkDifferent")
                    Me.ValidateProperty("BudgetLowerLinkDifferent", value)
                    Me._budgetLowerLinkDifferent = value
                    Me.RaiseDataMemberChanged("BudgetLowerLinkDifferent")
                End If
            End Set
        End Property
        
        <DataMember()>  _
        Public Property BudgetName() As String
            Get
                Return Me._budgetName
            End Get
            Set
                If Not (String.Equals(Me._budgetName, value)) Then
                    Me.RaiseDataMemberChanging("BudgetName")
                    Me.ValidateProperty("BudgetName", value)
                    Me._budgetName = value
                    Me.RaiseDataMemberChanged("BudgetName")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' First of the four key parts. Key puts it into the composite identity. Editable with
        ''' AllowInitialValue lets it be set on a new entity but marks it not editable afterwards.
        ''' RoundtripOriginal sends the original value back with updates.
        ''' </summary>
        <Key(),  _
         DataMember(),  _
         Editable(false, AllowInitialValue:=true),  _
         RoundtripOriginal()>  _
        Public Property BuildingElement_ID() As Integer
            Get
                Return Me._buildingElement_ID
            End Get
            Set
                ' Key setters skip the RaiseDataMemberChanging and RaiseDataMemberChanged pair
                ' that the other members use, and raise only a plain property change after
                ' validating.
                If Not (Me._buildingElement_ID = value) Then
                    Me.ValidateProperty("BuildingElement_ID", value)
                    Me._buildingElement_ID = value
                    Me.RaisePropertyChanged("BuildingElement_ID")
                End If
            End Set
        End Property
        
        <DataMember()>  _
        Public Property CalcCode() As String
            Get
                Return Me._calcCode
            End Get
            Set
                If Not (String.Equals(Me._calcCode, value)) Then
                    Me.RaiseDataMemberChanging("CalcCode")
                    Me.ValidateProperty("CalcCode", value)
                    Me._calcCode = value
                    Me.RaiseDataMemberChanged("CalcCode")
                End If
            End Set
        End Property
        
        <DataMember()>  _
        Public Property CalcDescription() As String
            Get
                Return Me._calcDescription
            End Get
            Set
                If Not (String.Equals(Me._calcDescription, value)) Then
                    Me.RaiseDataMemberChanging("CalcDescription")
                    Me.ValidateProperty("CalcDescription", value)
                    Me._calcDescription = value
                    Me.RaiseDataMemberChanged("CalcDescription")
                End If
            End Set
        End Property
        
        <DataMember()>  _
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
        
        <DataMember()>  _
        Public Property ClassDescription() As String
            Get
                Return Me._classDescription
            End Get
            Set
                If Not (String.Equals(Me._classDescription, value)) Then
                    Me.RaiseDataMemberChanging("ClassDescription")
                    Me.ValidateProperty("ClassDescription", value)
                    Me._classDescription = value
                    Me.RaiseDataMemberChanged("ClassDescription")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' Second key part, with the same attributes and setter pattern as BuildingElement_ID. An
        ''' unset value contributes 0 to the identity.
        ''' </summary>
        <Key(),  _
         DataMember(),  _
         Editable(false, AllowInitialValue:=true),  _
         RoundtripOriginal()>  _
        Public Property Component_ID() As Integer
            Get
                Return Me._component_ID
            End Get
            Set
                If Not (Me._component_ID = value) Then
                    Me.ValidateProperty("Component_ID", value)
                    Me._component_ID = value
                    Me.RaisePropertyChanged("Component_ID")
                End If
            End Set
        End Property
        
        <DataMember()>  _
        Public Property ComponentClassCode() As String
            Get
                Return Me._componentClassCode
            End Get
            Set
                If Not (String.Equals(Me._componentClassCode, value)) Then
                    Me.RaiseDataMemberChanging("ComponentClassCode")
                    Me.ValidateProperty("ComponentClassCode", value)
                    Me._componentClassCode = value
                    Me.RaiseDataMemberChanged("ComponentClassCode")
                End If
            End Set
        End Property
        
        <DataMember()>  _
        Public Property ComponentCode() As String
            Get
                Return Me._componentCode
            End Get
            Set
                If Not (String.Equals(Me._componentCode, value)) Then
                    Me.RaiseDataMemberChanging("ComponentCode")
                    Me.ValidateProperty("ComponentCode", value)
                    Me._componentCode = value
                    Me.RaiseDataMemberChanged("ComponentCode")
                End If
            End Set
        End Property
        
        <DataMember()>  _
        Public Property ComponentName() As String
            Get
                Return Me._componentName
            End Get
            Set
                If Not (String.Equals(Me._componentName, value)) Then
                    Me.RaiseDataMemberChanging("ComponentName")
                    Me.ValidateProperty("ComponentName", value)
                    Me._componentName = value
                    Me.RaiseDataMemberChanged("ComponentName")
                End If
            End Set
        End Property
        
        <DataMember()>  _
        Public Property CostPercent() As System.Nullable(Of Double)
            Get
                Return Me._costPercent
            End Get
            Set
                ' Nullable Equals treats two Nothing values as equal and compares set values with
                ' Double.Equals. For example, Nothing to 0.0 counts as a change, and 2.5 to 2.5
                ' does not.
                If Not (Me._costPercent.Equals(value)) Then
                    Me.RaiseDataMemberChanging("CostPercent")
                    Me.ValidateProperty("CostPercent", value)
                    Me._costPercent = value
                    Me.RaiseDataMemberChanged("CostPercent")
                End If
            End Set
        End Property
        
        <DataMember()>  _
        Public Property CostPerUnit() As System.Nullable(Of Double)
            Get
                Return Me._costPerUnit
            End Get
            Set
                If Not (Me._costPerUnit.Equals(value)) Then
                    Me.RaiseDataMemberChanging("CostPerUnit")
                    Me.ValidateProperty("CostPerUnit", value)
                    Me._costPerUnit = value
                    Me.RaiseDataMemberChanged("CostPerUnit")
                End If
            End Set
        End Property
        
        <DataMember()>  _
        Public Property ElementClassCode() As String
            Get
                Return Me._elementClassCode
            End Get
            Set
                If Not (String.Equals(Me._elementClassCode, value)) Then
                    Me.RaiseDataMemberChanging("ElementClassCode")
                    Me.ValidateProperty("ElementClassCode", value)
                    Me._elementClassCode = value
                    Me.RaiseDataMemberChanged("ElementClassCode")
                End If
            End Set
        End Property
        
        <DataMember()>  _
        Public Property ElementClassDescription() As String
            Get
                Return Me._elementClassDescription
            End Get
            Set
                If Not (String.Equals(Me._elementClassDescription, value)) Then
                    Me.RaiseDataMemberChanging("ElementClassDescription")
                    Me.ValidateProperty("ElementClassDescription", value)
                    Me._elementClassDescription = value
                    Me.RaiseDataMemberChanged("ElementClassDescription")
                End If
            End Set
        End Property
        
        <DataMember()>  _
        Public Property ElementCode() As String
            Get
                Return Me._elementCode
            End Get
            Set
                If Not (String.Equals(Me._elementCode, value)) Then
                    Me.RaiseDataMemberChanging("ElementCode")
                    Me.ValidateProperty("ElementCode", value)
                    Me._elementCode = value
                    Me.RaiseDataMemberChanged("ElementCode")
                End If
            End Set
        End Property
        
        <DataMember()>  _
        Public Property ElementName() As String
            Get
                Return Me._elementName
            End Get
            Set
                If Not (String.Equals(Me._elementName, value)) Then
                    Me.RaiseDataMemberChanging("ElementName")
                    Me.ValidateProperty("ElementName", value)
                    Me._elementName = value
                    Me.RaiseDataMemberChanged("ElementName")
                End If
            End Set
        End Property
        
        <DataMember()>  _
        Public Property GroupCode() As String
            Get
                Return Me._groupCode
            End Get
            Set
                If Not (String.Equals(Me._groupCode, value)) Then
                    Me.RaiseDataMemberChanging("GroupCode")
                    Me.ValidateProperty("GroupCode", value)
                    Me._groupCode = value
                    Me.RaiseDataMemberChanged("GroupCode")
                End If
            End Set
        End Property
        
        <DataMember()>  _
        Public Property GroupName() As String
            Get
                Return Me._groupName
            End Get
            Set
                If Not (String.Equals(Me._groupName, value)) Then
                    Me.RaiseDataMemberChanging("GroupName")
                    Me.ValidateProperty("GroupName", value)
                    Me._groupName = value
                    Me.RaiseDataMemberChanged("GroupName")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' Third key part, and the only string in the key. It uses the String.Equals comparison, so
        ''' it is case-sensitive, and an empty string differs from Nothing. Until it holds a value,
        ''' GetIdentity returns Nothing regardless of the three integer keys.
        ''' </summary>
        <Key(),  _
         DataMember(),  _
         Editable(false, AllowInitialValue:=true),  _
         RoundtripOriginal()>  _
        Public Property LocationCode() As String
            Get
                Return Me._locationCode
            End Get
            Set
                If Not (String.Equals(Me._locationCode, value)) Then
                    Me.ValidateProperty("LocationCode", value)
                    Me._locationCode = value
                    Me.RaisePropertyChanged("LocationCode")
                End If
            End Set
        End Property
        
        <DataMember()>  _
        Public Property LocationName() As String
            Get
                Return Me._locationName
            End Get
            Set
                If Not (String.Equals(Me._locationName, value)) Then
                    Me.RaiseDataMemberChanging("LocationName")
                    Me.ValidateProperty("LocationName", value)
                    Me._locationName = value
                    Me.RaiseDataMemberChanged("LocationName")
                End If
            End Set
        End Property
        
        <DataMember()>  _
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
        Public Property ProcurementCode() As String
            Get
                Return Me._procurementCode
            End Get
            Set
                If Not (String.Equals(Me._procurementCode, value)) Then
                    Me.RaiseDataMemberChanging("ProcurementCode")
                    Me.ValidateProperty("ProcurementCode", value)
                    Me._procurementCode = value
                    Me.RaiseDataMemberChanged("ProcurementCode")
                End If
            End Set
        End Property
        
        <DataMember()>  _
        Public Property ProcurementLowerLinkDifferent() As Boolean
            Get
                Return Me._procurementLowerLinkDifferent
            End Get
            Set
                If Not (Me._procurementLowerLinkDifferent = value) Then
                    Me.RaiseDataMemberChanging("ProcurementLowerLinkDifferent")
                    Me.ValidateProperty("ProcurementLowerLinkDifferent", value)
                    Me._procurementLowerLinkDifferent = value
                    Me.RaiseDataMemberChanged("ProcurementLowerLinkDifferent")
                End If
            End Set
        End Property
        
        <DataMember()>  _
        Public Property ProcurementName() As String
            Get
                Return Me._procurementName
            End Get
            Set
                If Not (String.Equals(Me._procurementName, value)) Then
                    Me.RaiseDataMemberChanging("ProcurementName")
                    Me.ValidateProperty("ProcurementName", value)
                    Me._procurementName = value
                    Me.RaiseDataMemberChanged("ProcurementName")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' Nothing means no quantity is recorded, which is distinct from a quantity of 0.
        ''' </summary>
        <DataMember()>  _
        Public Property Quantity() As System.Nullable(Of Double)
            Get
                Return Me._quantity
            End Get
            Set
                If Not (Me._quantity.Equals(value)) Then
                    Me.RaiseDataMemberChanging("Quantity")
                    Me.ValidateProperty("Quantity", value)
                    Me._quantity = value
                    Me.RaiseDataMemberChanged("Quantity")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' Fourth key part. Because Integer defaults to 0, an entity whose resource ID was never
        ''' assigned still contributes 0 to its composite key.
        ''' </summary>
        <Key(),  _
         DataMember(),  _
         Editable(false, AllowInitialValue:=true),  _
         RoundtripOriginal()>  _
        Public Property Resource_ID() As Integer
            Get
                Return Me._resource_ID
            End Get
            Set
                If Not (Me._resource_ID = value) Then
                    Me.ValidateProperty("Resource_ID", value)
                    Me._resource_ID = value
                    Me.RaisePropertyChanged("Resource_ID")
                End If
            End Set
        End Property
        
        <DataMember()>  _
        Public Property ScheduleCode() As String
            Get
                Return Me._scheduleCode
            End Get
            Set
                If Not (String.Equals(Me._scheduleCode, value)) Then
                    Me.RaiseDataMemberChanging("ScheduleCode")
                    Me.ValidateProperty("ScheduleCode", value)
                    Me._scheduleCode = value
                    Me.RaiseDataMemberChanged("ScheduleCode")
                End If
            End Set
        End Property
        
        <DataMember()>  _
        Public Property ScheduleEndDate() As System.Nullable(Of Date)
            Get
                Return Me._scheduleEndDate
            End Get
            Set
                ' Nullable(Of Date).Equals relies on Date.Equals, which compares ticks and ignores
                ' Kind. So assigning the same tick count with a different Kind is treated as no
                ' change and raises nothing.
                If Not (Me._scheduleEndDate.Equals(value)) Then
                    Me.RaiseDataMemberChanging("ScheduleEndDate")
                    Me.ValidateProperty("ScheduleEndDate", value)
                    Me._scheduleEndDate = value
                    Me.RaiseDataMemberChanged("ScheduleEndDate")
                End If
            End Set
        End Property
        
        <DataMember()>  _
        Public Property ScheduleLowerLinkDifferent() As Boolean
            Get
                Return Me._scheduleLowerLinkDifferent
            End Get
            Set
                If Not (Me._scheduleLowerLinkDifferent = value) Then
                    Me.RaiseDataMemberChanging("ScheduleLowerLinkDifferent")
                    Me.ValidateProperty("ScheduleLowerLinkDifferent", value)
                    Me._scheduleLowerLinkDifferent = value
                    Me.RaiseDataMemberChanged("ScheduleLowerLinkDifferent")
                End If
            End Set
        End Property
        
        <DataMember()>  _
        Public Property ScheduleName() As String
            Get
                Return Me._scheduleName
            End Get
            Set
                If Not (String.Equals(Me._scheduleName, value)) Then
                    Me.RaiseDataMemberChanging("ScheduleName")
                    Me.ValidateProperty("ScheduleName", value)
                    Me._scheduleName = value
                    Me.RaiseDataMemberChanged("ScheduleName")
                End If
            End Set
        End Property
        
        <DataMember()>  _
        Public Property ScheduleStartDate() As System.Nullable(Of Date)
            Get
                Return Me._scheduleStartDate
            End Get
            Set
                ' Start and end are validated one at a time against their own attributes. Setting
                ' a start after the current end is not rejected here.
                If Not (Me._scheduleStartDate.Equals(value)) Then
                    Me.RaiseDataMemberChanging("ScheduleStartDate")
                    Me.ValidateProperty("ScheduleStartDate", value)
                    Me._scheduleStartDate = value
                    Me.RaiseDataMemberChanged("ScheduleStartDate")
                End If
            End Set
        End Property
        
        <DataMember()>  _
        Public Property SpaceCode() As String
            Get
                Return Me._spaceCode
            End Get
            Set
                If Not (String.Equals(Me._spaceCode, value)) Then
                    Me.RaiseDataMemberChanging("SpaceCode")
                    Me.ValidateProperty("SpaceCode", value)
                    Me._spaceCode = value
                    Me.RaiseDataMemberChanged("SpaceCode")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' Editable(false) and ReadOnly(true) mark the total as not user-editable. Its setter, like
        ''' the key setters, raises only a plain property change. Nothing in this class computes it
        ''' from Quantity or CostPerUnit, so it holds whatever is assigned or deserialized.
        ''' </summary>
        <DataMember(),  _
         Editable(false),  _
         [ReadOnly](true)>  _
        Public Property TotalCost() As Double
            Get
                Return Me._totalCost
            End Get
            Set
                If Not (Me._totalCost = value) Then
                    Me.ValidateProperty("TotalCost", value)
                    Me._totalCost = value
                    Me.RaisePropertyChanged("TotalCost")
                End If
            End Set
        End Property
        
        <DataMember()>  _
        Public Property Unit() As String
            Get
                Return Me._unit
            End Get
            Set
                ' Same pattern as the other string members: an ordinal, case-sensitive comparison,
                ' then changing, validate, write, changed.
                If Not (String.Equals(Me._unit, value)) Then
                    Me.RaiseDataMemberChanging("Unit")
                    Me.ValidateProperty("Unit", value)
                    Me._unit = value
                    Me.RaiseDataMemberChanged("Unit")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' Builds the identity from the four key fields. Two instances that yield equal keys are
        ''' treated as the same entity.
        ''' </summary>
        Public Overrides Function GetIdentity() As Object
            ' Returning Nothing while the location code is unset means the entity has no identity
            ' yet, instead of getting a key that contains a Nothing part.
            If (Me._locationCode Is Nothing) Then
                Return Nothing
            End If
            ' The element order must stay fixed, because keys are compared by position. For
            ' example, element 5, component 12, location "A1" and resource 7 give the key (5, 12,
            ' "A1", 7).
            Return EntityKey.Create(New Object() {Me._buildingElement_ID, Me._component_ID, Me._locationCode, Me._resource_ID})
        End Function
    End Class
End Namespace
