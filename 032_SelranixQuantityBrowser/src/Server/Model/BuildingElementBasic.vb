' Defines a client-side data entity for one building element: its cost, hours and quantity
' figures, and a four-part composite key. Every property setter follows the same pattern: compare
' with the backing field, validate, assign, then raise a notification. Key members and the two
' per-unit members only raise RaisePropertyChanged. All other members are wrapped in
' RaiseDataMemberChanging and RaiseDataMemberChanged, so the Entity base class tracks them as data
' edits. GetIdentity reads the four key fields directly to build the entity's identity, so an
' instance has no identity until all four are set.
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports System.ServiceModel.DomainServices.Client
Imports System.ServiceModel.DomainServices.Client.ApplicationServices
Imports Selranix.QuantityBrowser.Server.Model
Imports System.Runtime.Serialization

Namespace Server.Model
    ''' <summary>
    ''' The explicit contract namespace keeps the serialized element names matching the service's
    ''' data contract, instead of a namespace derived from the Visual Basic namespace. The class is
    ''' NotInheritable, so every instance has exactly the members declared here.
    ''' </summary>
    <DataContract([Namespace]:="http://schemas.datacontract.org/2004/07/Selranix.QuantityBrowser.Server.Model")>
    Public NotInheritable Class BuildingElementBasic
        Inherits Entity

#Region "Primitive Properties"


        '''<summary>
        ''' No documentation is available.
        '''</summary>
        <DataMember()>
        <Editable(False, AllowInitialValue:=True)>
        <Key()>
        <RoundtripOriginal()>
        Public Property ClassCode As String
            Get
                Return _classCode
            End Get
            Set(value As String)
                ' The shared String.Equals handles Nothing on either side and compares ordinally.
                ' Assigning the current value again therefore validates nothing and raises no
                ' notification.
                If Not String.Equals([_classCode], value) Then
                    ' As one of the four key parts, ClassCode skips the DataMemberChanging and
                    ' DataMemberChanged pair and only notifies bindings. Its Editable(False,
                    ' AllowInitialValue:=True) and RoundtripOriginal attributes govern when it may
                    ' be set, and ValidateProperty is where those rules are checked. Validation
                    ' runs before assignment, so a rejected value leaves _classCode unchanged and
                    ' fires no event.
                    ValidateProperty("ClassCode", value)
                    [_classCode] = value
                    RaisePropertyChanged("ClassCode")
                End If
            End Set
        End Property
        ''' <summary>
        ''' GetIdentity reads this field directly, so it must hold the same value the property
        ''' exposes.
        ''' </summary>
        Private [_classCode] As String

        '''<summary>
        ''' No documentation is available.
        '''</summary>
        <DataMember()>
        Public Property ClassDescription As String
            Get
                Return _classDescription
            End Get
            Set(value As String)
                ' The no-op check comes first, so re-setting an identical description never marks
                ' the entity as changed.
                If Not String.Equals([_classDescription], value) Then
                    ' Changing is raised before validation and assignment, so the base class sees
                    ' the member while it still holds its old value. Moving this after the
                    ' assignment would lose the prior value for change tracking.
                    RaiseDataMemberChanging("ClassDescription")
                    ValidateProperty("ClassDescription", value)
                    [_classDescription] = value
                    ' Raised only after the field holds the new value, so listeners and change
                    ' tracking read the updated description.
                    RaiseDataMemberChanged("ClassDescription")
                End If
            End Set
        End Property
        Private [_classDescription] As String

        '''<summary>
        ''' No documentation is available.
        '''</summary>
        <DataMember()>
        <Editable(False, AllowInitialValue:=True)>
        <Key()>
        <RoundtripOriginal()>
        Public Property Code As String
            Get
                Return _code
            End Get
            Set(value As String)
                ' Code is the second key part and uses the same notify-only setter as ClassCode.
                If Not String.Equals([_code], value) Then
                    ValidateProperty("Code", value)
                    [_code] = value
                    RaisePropertyChanged("Code")
                End If
            End Set
        End Property
        Private [_code] As String

        '''<summary>
        ''' No documentation is available.
        '''</summary>
        <DataMember()>
        Public Property CostPercent As System.Nullable(Of Double)
            Get
                Return _costPercent
            End Get
            Set(value As System.Nullable(Of Double))
                ' Nullable(Of Double).Equals treats two empty values as equal and compares the
                ' doubles otherwise. For example, 12.5 against 12.5 is a no-op, but Nothing
                ' against 0.0 differs because one has no value. That second case goes through the
                ' full changing, validate, assign, changed sequence.
                If Not [_costPercent].Equals(value) Then
                    RaiseDataMemberChanging("CostPercent")
                    ValidateProperty("CostPercent", value)
                    [_costPercent] = value
                    RaiseDataMemberChanged("CostPercent")
                End If
            End Set
        End Property
        Private [_costPercent] As System.Nullable(Of Double)

        '''<summary>
        ''' No documentation is available.
        '''</summary>
        <DataMember()>
        <Editable(False)>
        <[ReadOnly](True)>
        Public Property CostPerUnit As System.Nullable(Of Double)
            Get
                Return _costPerUnit
            End Get
            Set(value As System.Nullable(Of Double))
                ' CostPerUnit is marked Editable(False) and ReadOnly(True) without
                ' AllowInitialValue. Its setter raises only RaisePropertyChanged, so assigning it
                ' never produces a data-member change notification from this class.
                ' ValidateProperty is still called first and can reject the value before the field
                ' changes.
                If Not [_costPerUnit].Equals(value) Then
                    ValidateProperty("CostPerUnit", value)
                    [_costPerUnit] = value
                    RaisePropertyChanged("CostPerUnit")
                End If
            End Set
        End Property
        Private [_costPerUnit] As System.Nullable(Of Double)

        '''<summary>
        ''' No documentation is available.
        '''</summary>
        <DataMember()>
        Public Property HoursPercent As System.Nullable(Of Double)
            Get
                Return _hoursPercent
            End Get
            Set(value As System.Nullable(Of Double))
                ' HoursPercent follows the tracked pattern used for CostPercent: no-op on equal
                ' values, then changing, validate, assign, changed.
                If Not [_hoursPercent].Equals(value) Then
                    RaiseDataMemberChanging("HoursPercent")
                    ValidateProperty("HoursPercent", value)
                    [_hoursPercent] = value
                    RaiseDataMemberChanged("HoursPercent")
                End If
            End Set
        End Property
        Private [_hoursPercent] As System.Nullable(Of Double)

        '''<summary>
        ''' No documentation is available.
        '''</summary>
        <DataMember()>
        <Editable(False)>
        <[ReadOnly](True)>
        Public Property HoursPerUnit As System.Nullable(Of Double)
            Get
                Return _hoursPerUnit
            End Get
            Set(value As System.Nullable(Of Double))
                ' HoursPerUnit mirrors CostPerUnit: it is read-only by attribute and notify-only
                ' in its setter.
                If Not [_hoursPerUnit].Equals(value) Then
                    ValidateProperty("HoursPerUnit", value)
                    [_hoursPerUnit] = value
                    RaisePropertyChanged("HoursPerUnit")
                End If
            End Set
        End Property
        Private [_hoursPerUnit] As System.Nullable(Of Double)

        '''<summary>
        ''' No documentation is available.
        '''</summary>
        <DataMember()>
        Public Property LaborCostClass1 As System.Nullable(Of Double)
            Get
                Return _laborCostClass1
            End Get
            Set(value As System.Nullable(Of Double))
                ' LaborCostClass1 through LaborCostClass9 and LaborCostClassOther are ten
                ' independent nullable doubles with identical tracked setters. Nothing in this
                ' class sums them or ties them to TotalCost.
                If Not [_laborCostClass1].Equals(value) Then
                    RaiseDataMemberChanging("LaborCostClass1")
                    ValidateProperty("LaborCostClass1", value)
                    [_laborCostClass1] = value
                    RaiseDataMemberChanged("LaborCostClass1")
                End If
            End Set
        End Property
        Private [_laborCostClass1] As System.Nullable(Of Double)

        '''<summary>
        ''' No documentation is available.
        '''</summary>
        <DataMember()>
        Public Property LaborCostClass2 As System.Nullable(Of Double)
            Get
                Return _laborCostClass2
            End Get
            Set(value As System.Nullable(Of Double))
                If Not [_laborCostClass2].Equals(value) Then
                    RaiseDataMemberChanging("LaborCostClass2")
                    ValidateProperty("LaborCostClass2", value)
                    [_laborCostClass2] = value
                    RaiseDataMemberChanged("LaborCostClass2")
                End If
            End Set
        End Property
        Private [_laborCostClass2] As System.Nullable(Of Double)

        '''<summary>
        ''' No documentation is available.
        '''</summary>
        <DataMember()>
        Public Property LaborCostClass3 As System.Nullable(Of Double)
            Get
                Return _laborCostClass3
            End Get
            Set(value As System.Nullable(Of Double))
                ' As with every nullable member here, Nothing is a distinct state from zero.
                ' Setting LaborCostClass3 from Nothing to 0.0 is recorded as a change.
                If Not [_laborCostClass3].Equals(value) Then
                    RaiseDataMemberChanging("LaborCostClass3")
                    ValidateProperty("LaborCostClass3", value)
                    [_laborCostClass3] = value
                    RaiseDataMemberChanged("LaborCostClass3")
                End If
            End Set
        End Property
        Private [_laborCostClass3] As System.Nullable(Of Double)

        '''<summary>
        ''' No documentation is available.
        '''</summary>
        <DataMember()>
        Public Property LaborCostClass4 As System.Nullable(Of Double)
            Get
                Return _laborCostClass4
            End Get
            Set(value As System.Nullable(Of Double))
                If Not [_laborCostClass4].Equals(value) Then
                    RaiseDataMemberChanging("LaborCostClass4")
                    ValidateProperty("LaborCostClass4", value)
                    [_laborCostClass4] = value
                    RaiseDataMemberChanged("LaborCostClass4")
                End If
            End Set
        End Property
        Private [_laborCostClass4] As System.Nullable(Of Double)

        '''<summary>
        ''' No documentation is available.
        '''</summary>
        <DataMember()>
        Public Property LaborCostClass5 As System.Nullable(Of Double)
            Get
                Return _laborCostClass5
            End Get
            Set(value As System.Nullable(Of Double))
                If Not [_laborCostClass5].Equals(value) Then
                    RaiseDataMemberChanging("LaborCostClass5")
                    ValidateProperty("LaborCostClass5", value)
                    [_laborCostClass5] = value
                    RaiseDataMemberChanged("LaborCostClass5")
                End If
            End Set
        End Property
        Private [_laborCostClass5] As System.Nullable(Of Double)

        '''<summary>
        ''' No documentation is available.
        '''</summary>
        <DataMember()>
        Public Property LaborCostClass6 As System.Nullable(Of Double)
            Get
                Return _laborCostClass6
            End Get
            Set(value As System.Nullable(Of Double))
                ' Validation sits between the two data-member notifications, so a value that fails
                ' it is raised as changing but never assigned or reported as changed.
                If Not [_laborCostClass6].Equals(value) Then
                    RaiseDataMemberChanging("LaborCostClass6")
                    ValidateProperty("LaborCostClass6", value)
                    [_laborCostClass6] = value
                    RaiseDataMemberChanged("LaborCostClass6")
                End If
            End Set
        End Property
        Private [_laborCostClass6] As System.Nullable(Of Double)

        '''<summary>
        ''' No documentation is available.
        '''</summary>
        <DataMember()>
        Public Property LaborCostClass7 As System.Nullable(Of Double)
            Get
                Return _laborCostClass7
            End Get
            Set(value As System.Nullable(Of Double))
                If Not [_laborCostClass7].Equals(value) Then
                    RaiseDataMemberChanging("LaborCostClass7")
                    ValidateProperty("LaborCostClass7", value)
                    [_laborCostClass7] = value
                    RaiseDataMemberChanged("LaborCostClass7")
                End If
            End Set
        End Property
        Private [_laborCostClass7] As System.Nullable(Of Double)

        '''<summary>
        ''' No documentation is available.
        '''</summary>
        <DataMember()>
        Public Property LaborCostClass8 As System.Nullable(Of Double)
            Get
                Return _laborCostClass8
            End Get
            Set(value As System.Nullable(Of Double))
                If Not [_laborCostClass8].Equals(value) Then
                    RaiseDataMemberChanging("LaborCostClass8")
                    ValidateProperty("LaborCostClass8", value)
                    [_laborCostClass8] = value
                    RaiseDataMemberChanged("LaborCostClass8")
                End If
            End Set
        End Property
        Private [_laborCostClass8] As System.Nullable(Of Double)

        '''<summary>
        ''' No documentation is available.
        '''</summary>
        <DataMember()>
        Public Property LaborCostClass9 As System.Nullable(Of Double)
            Get
                Return _laborCostClass9
            End Get
            Set(value As System.Nullable(Of Double))
                If Not [_laborCostClass9].Equals(value) Then
                    RaiseDataMemberChanging("LaborCostClass9")
                    ValidateProperty("LaborCostClass9", value)
                    [_laborCostClass9] = value
                    RaiseDataMemberChanged("LaborCostClass9")
                End If
            End Set
        End Property
        Private [_laborCostClass9] As System.Nullable(Of Double)

        '''<summary>
        ''' No documentation is available.
        '''</summary>
        <DataMember()>
        Public Property LaborCostClassOther As System.Nullable(Of Double)
            Get
                Return _laborCostClassOther
            End Get
            Set(value As System.Nullable(Of Double))
                ' LaborCostClassOther is tracked exactly like the numbered classes.
                If Not [_laborCostClassOther].Equals(value) Then
                    RaiseDataMemberChanging("LaborCostClassOther")
                    ValidateProperty("LaborCostClassOther", value)
                    [_laborCostClassOther] = value
                    RaiseDataMemberChanged("LaborCostClassOther")
                End If
            End Set
        End Property
        Private [_laborCostClassOther] As System.Nullable(Of Double)

        '''<summary>
        ''' No documentation is available.
        '''</summary>
        <DataMember()>
        <Editable(False, AllowInitialValue:=True)>
        <Key()>
        <RoundtripOriginal()>
        Public Property Name As String
            Get
                Return _name
            End Get
            Set(value As String)
                ' Name is the third key part. A change, including one to or from Nothing, only
                ' notifies bindings, and it alters the value GetIdentity returns.
                If Not String.Equals([_name], value) Then
                    ValidateProperty("Name", value)
                    [_name] = value
                    RaisePropertyChanged("Name")
                End If
            End Set
        End Property
        Private [_name] As String

        '''<summary>
        ''' No documentation is available.
        '''</summary>
        <DataMember()>
        Public Property Quantity As System.Nullable(Of Double)
            Get
                Return _quantity
            End Get
            Set(value As System.Nullable(Of Double))
                ' Quantity is an ordinary tracked member. Nothing in this class derives other
                ' figures from it, so updating it leaves the totals and per-unit values as they
                ' were.
                If Not [_quantity].Equals(value) Then
                    RaiseDataMemberChanging("Quantity")
                    ValidateProperty("Quantity", value)
                    [_quantity] = value
                    RaiseDataMemberChanged("Quantity")
                End If
            End Set
        End Property
        Private [_quantity] As System.Nullable(Of Double)

        '''<summary>
        ''' No documentation is available.
        '''</summary>
        <DataMember()>
        Public Property TotalCost As System.Nullable(Of Double)
            Get
                Return _totalCost
            End Get
            Set(value As System.Nullable(Of Double))
                ' TotalCost is stored as given. The class never computes it from CostPerUnit,
                ' Quantity or the labor classes.
                If Not [_totalCost].Equals(value) Then
                    RaiseDataMemberChanging("TotalCost")
                    ValidateProperty("TotalCost", value)
                    [_totalCost] = value
                    RaiseDataMemberChanged("TotalCost")
                End If
            End Set
        End Property
        Private [_totalCost] As System.Nullable(Of Double)

        '''<summary>
        ''' No documentation is available.
        '''</summary>
        <DataMember()>
        Public Property TotalHours As System.Nullable(Of Double)
            Get
                Return _totalHours
            End Get
            Set(value As System.Nullable(Of Double))
                ' TotalHours is likewise stored as given, independent of HoursPerUnit and
                ' Quantity.
                If Not [_totalHours].Equals(value) Then
                    RaiseDataMemberChanging("TotalHours")
                    ValidateProperty("TotalHours", value)
                    [_totalHours] = value
                    RaiseDataMemberChanged("TotalHours")
                End If
            End Set
        End Property
        Private [_totalHours] As System.Nullable(Of Double)

        '''<summary>
        ''' No documentation is available.
        '''</summary>
        <DataMember()>
        Public Property UniqueID As System.Guid
            Get
                Return _uniqueID
            End Get
            Set(value As System.Guid)
                ' The Guid is compared with the equality operator because it is a non-nullable
                ' structure. Despite its name, UniqueID is not part of the key, so changing it is
                ' tracked as a data edit and does not affect GetIdentity.
                If Not ([_uniqueID] = value) Then
                    RaiseDataMemberChanging("UniqueID")
                    ValidateProperty("UniqueID", value)
                    [_uniqueID] = value
                    RaiseDataMemberChanged("UniqueID")
                End If
            End Set
        End Property
        Private [_uniqueID] As System.Guid

        '''<summary>
        ''' No documentation is available.
        '''</summary>
        <DataMember()>
        <Editable(False, AllowInitialValue:=True)>
        <Key()>
        <RoundtripOriginal()>
        Public Property Unit As String
            Get
                Return _unit
            End Get
            Set(value As String)
                If Not String.Equals([_unit], value) Then
                    ' Unit is the fourth and last key part, with the same notify-only setter as
                    ' the other key members.
                    ValidateProperty("Unit", value)
                    [_unit] = value
                    RaisePropertyChanged("Unit")
                End If
            End Set
        End Property
        Private [_unit] As String


#End Region


        '''<summary>
        ''' Creates a new instance of the <see cref="BuildingElementBasic"/> class.
        '''</summary>
        Public Sub New()
            ' No member is initialized here: every nullable member starts as Nothing, UniqueID
            ' holds its default value, and all four key strings are Nothing. A new instance
            ' therefore has no identity until ClassCode, Code, Name and Unit are all set.
            MyBase.New()
        End Sub

        '''<summary>
        ''' Computes the value of the entity's key.
        '''</summary>
        Public Overrides Function GetIdentity() As Object
            ' Each key part must be non-Nothing. For example, with ClassCode "A", Code "B", Name
            ' Nothing and Unit "m", the method returns Nothing rather than a partial key.
            If ((Me._classCode Is Nothing OrElse Me._code Is Nothing OrElse Me._name Is Nothing OrElse Me._unit Is Nothing) _
                        = True) Then
                Return Nothing
            End If
            ' The parts are passed in a fixed order: ClassCode, Code, Name, Unit. Two instances
            ' with equal values in all four positions produce equal keys, so changing the order
            ' here would change which entities count as the same one.
            Return EntityKey.Create(Me._classCode, Me._code, Me._name, Me._unit)
        End Function

    End Class
End Namespace
