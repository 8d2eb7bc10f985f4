' Holds one scheduled component entry as a domain-services client entity keyed by the Guid
' LetterConnectID. Its data-contract members cover codes, names, quantities, hours, a Sum flag, a
' start/end date pair and change stamps. Every non-key setter takes the same path: skip when
' unchanged, announce the pending change, validate the incoming value, store it, then announce the
' completed change. No setter runs a cross-field check. Two shared helpers work on whole
' sequences: one filters components by unit, ignoring case. The other writes one Sum value into
' each component, so the first's result can feed the second to tick or clear Sum for every
' component of a unit.
Namespace Server.Model
<Global.System.Runtime.Serialization.DataContractAttribute([Namespace]:="http://schemas.datacontract.org/2004/07/Selranix.QuantityBrowser.Server.Model")>
Public NotInheritable Class ScheduleComponentLocation
    Inherits Global.System.ServiceModel.DomainServices.Client.Entity

#Region "Extensibility Method Definitions"

#End Region

#Region "Object Constructor"
    '''<summary>
    '''Initializes a new ScheduleComponentLocation object.
    '''</summary>
    Public Sub New()
        ' Only the base constructor runs, so LetterConnectID starts as Guid.Empty and ComponentID
        ' and the Double members start at 0. Sum starts as False, and the dates and strings start
        ' as Nothing, including Unit.
        MyBase.New()
    End Sub
#End Region


#Region "Navigation Collections"

#End Region

#Region "Primitive Properties"

    ''' <summary>
    ''' No documentation available.
    ''' </summary>
    <Global.System.Runtime.Serialization.DataMemberAttribute()>
    <Global.System.ComponentModel.DataAnnotations.DisplayAttribute(Order:=11)>
    Public Property BuildingElement As String
        Get
            Return Me._buildingElement
        End Get
        Set(ByVal value As String)
            ' String.Equals compares ordinally, so a change of case counts as a change and Nothing
            ' differs from "". Reassigning identical text returns with no notification or
            ' validation.
            If (Not String.Equals(Me._buildingElement, value)) Then
                ' Announcing before the write lets the entity's change tracking see the member as
                ' it was. RaiseDataMemberChanged after the write completes the pair.
                Me.RaiseDataMemberChanging("BuildingElement")
                ' Checks the incoming value against the property's validation metadata before the
                ' field is overwritten.
                Me.ValidateProperty("BuildingElement", value)
                Me._buildingElement = value
                Me.RaiseDataMemberChanged("BuildingElement")
            End If
        End Set
    End Property
    Private _buildingElement As String

    ''' <summary>
    ''' No documentation available.
    ''' </summary>
    <Global.System.Runtime.Serialization.DataMemberAttribute()>
    <Global.System.ComponentModel.DataAnnotations.DisplayAttribute(Order:=2)>
    Public Property CalculationCode As String
        Get
            Return Me._calculationCode
        End Get
        Set(ByVal value As String)
            If (Not String.Equals(Me._calculationCode, value)) Then
                Me.RaiseDataMemberChanging("CalculationCode")
                Me.ValidateProperty("CalculationCode", value)
                Me._calculationCode = value
                Me.RaiseDataMemberChanged("CalculationCode")
            End If
        End Set
    End Property
    Private _calculationCode As String

    ''' <summary>
    ''' No documentation available.
    ''' </summary>
    <Global.System.Runtime.Serialization.DataMemberAttribute()>
    <Global.System.ComponentModel.DataAnnotations.DisplayAttribute(Order:=16)>
    Public Property ChangeDate As Global.System.Nullable(Of Date)
        Get
            Return Me._changeDate
        End Get
        Set(ByVal value As Global.System.Nullable(Of Date))
            ' Nullable(Of Date).Equals treats two Nothing values as equal and otherwise compares
            ' the dates. Clearing an already empty date raises nothing, while any difference, even
            ' of one tick, counts as a change.
            If (Not Me._changeDate.Equals(value)) Then
                Me.RaiseDataMemberChanging("ChangeDate")
                Me.ValidateProperty("ChangeDate", value)
                Me._changeDate = value
                Me.RaiseDataMemberChanged("ChangeDate")
            End If
        End Set
    End Property
    Private _changeDate As Global.System.Nullable(Of Date)

    ''' <summary>
    ''' No documentation available.
    ''' </summary>
    <Global.System.Runtime.Serialization.DataMemberAttribute()>
    <Global.System.ComponentModel.DataAnnotations.DisplayAttribute(Order:=3)>
    Public Property Code As String
        Get
            Return Me._code
        End Get
        Set(ByVal value As String)
            If (Not String.Equals(Me._code, value)) Then
                Me.RaiseDataMemberChanging("Code")
                Me.ValidateProperty("Code", value)
                Me._code = value
                Me.RaiseDataMemberChanged("Code")
            End If
        End Set
    End Property
    Private _code As String

    ''' <summary>
    ''' No documentation available.
    ''' </summary>
    <Global.System.Runtime.Serialization.DataMemberAttribute()>
    <Global.System.ComponentModel.DataAnnotations.DisplayAttribute(Order:=1)>
    Public Property ComponentID As Integer
        Get
            Return Me._componentID
        End Get
        Set(ByVal value As Integer)
            ' ComponentID has display order 1 but is not the key, so changing it goes through the
            ' full tracked-change path like any other data member.
            If (Me._componentID <> value) Then
                Me.RaiseDataMemberChanging("ComponentID")
                Me.ValidateProperty("ComponentID", value)
                Me._componentID = value
                Me.RaiseDataMemberChanged("ComponentID")
            End If
        End Set
    End Property
    Private _componentID As Integer

    ''' <summary>
    ''' No documentation available.
    ''' </summary>
    <Global.System.Runtime.Serialization.DataMemberAttribute()>
    <Global.System.ComponentModel.DataAnnotations.DisplayAttribute(Order:=14)>
    Public Property EndDate As Global.System.Nullable(Of Date)
        Get
            Return Me._endDate
        End Get
        Set(ByVal value As Global.System.Nullable(Of Date))
            If (Not Me._endDate.Equals(value)) Then
                Me.RaiseDataMemberChanging("EndDate")
                Me.ValidateProperty("EndDate", value)
                Me._endDate = value
                Me.RaiseDataMemberChanged("EndDate")
            End If
        End Set
    End Property
    Private _endDate As Global.System.Nullable(Of Date)

    ''' <summary>
    ''' No documentation available.
    ''' </summary>
    <Global.System.Runtime.Serialization.DataMemberAttribute()>
    <Global.System.ComponentModel.DataAnnotations.DisplayAttribute(Order:=9)>
    Public Property HoursPerUnit As Double
        Get
            Return Me._hoursPerUnit
        End Get
        Set(ByVal value As Double)
            ' The Double setters compare with <>, under which NaN differs from itself. Assigning
            ' NaN to a member already holding NaN still raises the full notification and
            ' validation path. The same applies to PlannerQuantity, Quantity and TotalHours.
            If (Me._hoursPerUnit <> value) Then
                Me.RaiseDataMemberChanging("HoursPerUnit")
                Me.ValidateProperty("HoursPerUnit", value)
                Me._hoursPerUnit = value
                Me.RaiseDataMemberChanged("HoursPerUnit")
            End If
        End Set
    End Property
    Private _hoursPerUnit As Double

    ''' <summary>
    ''' No documentation available.
    ''' </summary>
    <Global.System.Runtime.Serialization.DataMemberAttribute()>
    <Global.System.ComponentModel.DataAnnotations.KeyAttribute()>
    <Global.System.ComponentModel.DataAnnotations.EditableAttribute(False, AllowInitialValue:=True)>
    <Global.System.ComponentModel.DataAnnotations.RoundtripOriginalAttribute()>
    <Global.System.ComponentModel.DataAnnotations.DisplayAttribute(Order:=0)>
    Public Property LetterConnectID As Global.System.Guid
        Get
            Return Me._letterConnectID
        End Get
        Set(ByVal value As Global.System.Guid)
            ' LetterConnectID is the key, editable only for its initial value, and its original
            ' value is round-tripped on updates. Its setter skips the
            ' RaiseDataMemberChanging/Changed pair and raises only RaisePropertyChanged, so
            ' bindings refresh without the data-member path the other setters use. Guids are
            ' compared by value.
            If (Me._letterConnectID <> value) Then
                Me.ValidateProperty("LetterConnectID", value)
                Me._letterConnectID = value
                Me.RaisePropertyChanged("LetterConnectID")
            End If
        End Set
    End Property
    Private _letterConnectID As Global.System.Guid

    ''' <summary>
    ''' No documentation available.
    ''' </summary>
    <Global.System.Runtime.Serialization.DataMemberAttribute()>
    <Global.System.ComponentModel.DataAnnotations.DisplayAttribute(Order:=10)>
    Public Property LocationCode As String
        Get
            Return Me._locationCode
        End Get
        Set(ByVal value As String)
            If (Not String.Equals(Me._locationCode, value)) Then
                Me.RaiseDataMemberChanging("LocationCode")
                Me.ValidateProperty("LocationCode", value)
                Me._locationCode = value
                Me.RaiseDataMemberChanged("LocationCode")
            End If
        End Set
    End Property
    Private _locationCode As String

    ''' <summary>
    ''' No documentation available.
    ''' </summary>
    <Global.System.Runtime.Serialization.DataMemberAttribute()>
    <Global.System.ComponentModel.DataAnnotations.DisplayAttribute(Order:=4)>
    Public Property Name As String
        Get
            Return Me._name
        End Get
        Set(ByVal value As String)
            If (Not String.Equals(Me._name, value)) Then
                Me.RaiseDataMemberChanging("Name")
                Me.ValidateProperty("Name", value)
                Me._name = value
                Me.RaiseDataMemberChanged("Name")
            End If
        End Set
    End Property
    Private _name As String

    ''' <summary>
    ''' No documentation available.
    ''' </summary>
    <Global.System.Runtime.Serialization.DataMemberAttribute()>
    Public Property PlannerQuantity As Double
        Get
            Return Me._plannerQuantity
        End Get
        Set(ByVal value As Double)
            ' PlannerQuantity is the only member without a DisplayAttribute, so it has no explicit
            ' place among the ordered fields, which run from LetterConnectID at 0 to ChangeDate at
            ' 16.
            If (Me._plannerQuantity <> value) Then
                Me.RaiseDataMemberChanging("PlannerQuantity")
                Me.ValidateProperty("PlannerQuantity", value)
                Me._plannerQuantity = value
                Me.RaiseDataMemberChanged("PlannerQuantity")
            End If
        End Set
    End Property
    Private _plannerQuantity As Double

    ''' <summary>
    ''' No documentation available.
    ''' </summary>
    <Global.System.Runtime.Serialization.DataMemberAttribute()>
    <Global.System.ComponentModel.DataAnnotations.DisplayAttribute(Order:=5)>
    Public Property Quantity As Double
        Get
            Return Me._quantity
        End Get
        Set(ByVal value As Double)
            If (Me._quantity <> value) Then
                Me.RaiseDataMemberChanging("Quantity")
                Me.ValidateProperty("Quantity", value)
                Me._quantity = value
                Me.RaiseDataMemberChanged("Quantity")
            End If
        End Set
    End Property
    Private _quantity As Double

    ''' <summary>
    ''' No documentation available.
    ''' </summary>
    <Global.System.Runtime.Serialization.DataMemberAttribute()>
    <Global.System.ComponentModel.DataAnnotations.DisplayAttribute(Order:=12)>
    Public Property Space As String
        Get
            Return Me._space
        End Get
        Set(ByVal value As String)
            If (Not String.Equals(Me._space, value)) Then
                Me.RaiseDataMemberChanging("Space")
                Me.ValidateProperty("Space", value)
                Me._space = value
                Me.RaiseDataMemberChanged("Space")
            End If
        End Set
    End Property
    Private _space As String

    ''' <summary>
    ''' No documentation available.
    ''' </summary>
    <Global.System.Runtime.Serialization.DataMemberAttribute()>
    <Global.System.ComponentModel.DataAnnotations.DisplayAttribute(Order:=13)>
    Public Property StartDate As Global.System.Nullable(Of Date)
        Get
            Return Me._startDate
        End Get
        Set(ByVal value As Global.System.Nullable(Of Date))
            ' StartDate and EndDate are set independently and nothing here compares them, so an
            ' EndDate before StartDate is stored as given.
            If (Not Me._startDate.Equals(value)) Then
                Me.RaiseDataMemberChanging("StartDate")
                Me.ValidateProperty("StartDate", value)
                Me._startDate = value
                Me.RaiseDataMemberChanged("StartDate")
            End If
        End Set
    End Property
    Private _startDate As Global.System.Nullable(Of Date)

    ''' <summary>
    ''' No documentation available.
    ''' </summary>
    <Global.System.Runtime.Serialization.DataMemberAttribute()>
    <Global.System.ComponentModel.DataAnnotations.DisplayAttribute(Order:=7)>
    <Global.System.ComponentModel.DataAnnotations.EditableAttribute(True)>
    Public Property Sum As Boolean
        Get
            Return Me._sum
        End Get
        Set(ByVal value As Boolean)
            ' Only a real flip of the flag raises change tracking, so SetSumCheckedForComponents
            ' notifies only for components whose Sum actually changes.
            If (Me._sum <> value) Then
                Me.RaiseDataMemberChanging("Sum")
                Me.ValidateProperty("Sum", value)
                Me._sum = value
                Me.RaiseDataMemberChanged("Sum")
            End If
        End Set
    End Property
    Private _sum As Boolean

    ''' <summary>
    ''' No documentation available.
    ''' </summary>
    <Global.System.Runtime.Serialization.DataMemberAttribute()>
    <Global.System.ComponentModel.DataAnnotations.DisplayAttribute(Order:=8)>
    Public Property TotalHours As Double
        Get
            Return Me._totalHours
        End Get
        Set(ByVal value As Double)
            If (Me._totalHours <> value) Then
                Me.RaiseDataMemberChanging("TotalHours")
                Me.ValidateProperty("TotalHours", value)
                Me._totalHours = value
                Me.RaiseDataMemberChanged("TotalHours")
            End If
        End Set
    End Property
    Private _totalHours As Double

    ''' <summary>
    ''' No documentation available.
    ''' </summary>
    <Global.System.Runtime.Serialization.DataMemberAttribute()>
    <Global.System.ComponentModel.DataAnnotations.DisplayAttribute(Order:=6)>
    Public Property Unit As String
        Get
            Return Me._unit
        End Get
        Set(ByVal value As String)
            If (Not String.Equals(Me._unit, value)) Then
                Me.RaiseDataMemberChanging("Unit")
                Me.ValidateProperty("Unit", value)
                Me._unit = value
                Me.RaiseDataMemberChanged("Unit")
            End If
        End Set
    End Property
    Private _unit As String

    ''' <summary>
    ''' No documentation available.
    ''' </summary>
    <Global.System.Runtime.Serialization.DataMemberAttribute()>
    <Global.System.ComponentModel.DataAnnotations.DisplayAttribute(Order:=15)>
    Public Property User As String
        Get
            Return Me._user
        End Get
        Set(ByVal value As String)
            If (Not String.Equals(Me._user, value)) Then
                Me.RaiseDataMemberChanging("User")
                Me.ValidateProperty("User", value)
                Me._user = value
                Me.RaiseDataMemberChanged("User")
            End If
        End Set
    End Property
    Private _user As String


#End Region

    ''' <summary>
    ''' Returns a deferred query: nothing is filtered until the result is enumerated, and it is
    ''' re-evaluated on each enumeration, so Unit edits made in between change what it yields.
    ''' Matching ignores case under the current culture, so with vUnit "m2" a component whose Unit
    ''' is "M2" is kept and one with "m3" is not. Equals is called on each component's own Unit, so
    ''' every component must have a Unit set or enumeration raises NullReferenceException. A Nothing
    ''' vUnit simply matches no component.
    ''' </summary>
    Public Shared Function GetComponentsWithSpecificUnit(ByVal voComponents As IEnumerable(Of ScheduleComponentLocation), ByVal vUnit As String) As IEnumerable(Of ScheduleComponentLocation)
        Return From component In voComponents Where component.Unit.Equals(vUnit, StringComparison.CurrentCultureIgnoreCase) Select component
    End Function

    ''' <summary>
    ''' Assigns vCheck to each component in sequence order through the Sum setter, so each change
    ''' still goes through tracking and validation, and components already holding vCheck are left
    ''' untouched. Passing the query from GetComponentsWithSpecificUnit works because setting Sum
    ''' does not alter Unit, so the filter keeps yielding the same components during the loop. An
    ''' empty sequence does nothing.
    ''' </summary>
    Public Shared Sub SetSumCheckedForComponents(ByVal voComponents As IEnumerable(Of ScheduleComponentLocation), vCheck As Boolean)
        For Each lComponent In voComponents
            lComponent.Sum = vCheck
        Next
    End Sub

    ''' <summary>
    ''' LetterConnectID is the entity's identity. It is a property, value or combination of values that uniquely identify an entity instance.
    ''' </summary>
    Public Overrides Function GetIdentity() As Object
        ' Returns the boxed LetterConnectID as the value the entity infrastructure uses to tell
        ' instances apart. ComponentID plays no part, so entries sharing a ComponentID stay
        ' distinct as long as their Guids differ.
        Return Me._letterConnectID
    End Function
End Class
End Namespace
