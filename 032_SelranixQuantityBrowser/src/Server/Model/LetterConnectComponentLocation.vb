' A client-side RIA Services entity describing a component linked to a letter at a location. It
' holds codes, quantity, unit price, a total, a Sum flag, and who changed it and when, keyed by
' the Guid LetterConnectID. The two shared helpers work on collections of these entities: one
' filters by unit, the other sets the Sum flag on every component that may still be edited. Each
' settable member except the key uses the same sequence of equality check, changing notification,
' validation, store and changed notification, so bulk Sum changes are tracked like single edits.
Imports System.Collections.Generic
Imports System.Linq
Imports System.Runtime.Serialization
Imports System.ComponentModel.DataAnnotations
Imports System.ServiceModel.DomainServices.Client

Namespace Server.Model
    ''' <summary>
    ''' The namespace has to match the server's data contract so serialized members map onto these
    ''' properties.
    ''' </summary>
    <DataContract(Namespace:="http://schemas.datacontract.org/2004/07/Selranix.QuantityBrowser.Server.Model")>
    Public NotInheritable Class LetterConnectComponentLocation
        Inherits Entity
#Region "Extended members"

        ''' <summary>
        ''' Builds a deferred LINQ query that keeps components whose Unit equals vUnit, ignoring
        ''' case under the current culture, so "M2" matches "m2". Nothing is filtered until the
        ''' result is enumerated, and Unit changes made before then affect which items come back. A
        ''' Nothing voComponents fails at once inside Where, while a component with a Nothing Unit
        ''' throws a NullReferenceException during enumeration.
        ''' </summary>
        Public Shared Function GetComponentsWithSpecificUnit(ByVal voComponents As IEnumerable(Of LetterConnectComponentLocation), ByVal vUnit As String) As IEnumerable(Of LetterConnectComponentLocation)
            Return From component In voComponents
                   Where component.Unit.Equals(vUnit, StringComparison.CurrentCultureIgnoreCase)
                   Select component
        End Function

        ''' <summary>
        ''' Sets Sum to vCheck on each component that is not read-only and leaves the rest
        ''' untouched. Through the Sum setter, only components whose flag actually changes raise
        ''' notifications.
        ''' </summary>
        Public Shared Sub SetSumCheckedForComponents(ByVal voComponents As IEnumerable(Of LetterConnectComponentLocation), ByVal vCheck As Boolean)
            For Each component In voComponents
                If Not component.IsReadOnly Then
                    component.Sum = vCheck
                End If
            Next
        End Sub

#End Region

        Private _buildingElement As String

        Private _calculationCode As String

        Private _changeDate As System.Nullable(Of Date)

        Private _code As String

        Private _componentID As Integer

        ''' <summary>
        ''' Backing field for the Guid key that GetIdentity returns.
        ''' </summary>
        Private _letterConnectID As System.Guid

        Private _locationCode As String

        Private _name As String

        Private _pricePerUnit As Double

        Private _quantity As Double

        Private _space As String

        Private _sum As Boolean

        Private _totalSum As Double

        Private _unit As String

        Private _user As String

        ''' <summary>
        ''' These properties are declared alphabetically, but the Display orders set their shown
        ''' order. That order runs from LetterConnectID (0) through ComponentID, CalculationCode,
        ''' Code, Name, Quantity, Unit, Sum, TotalSum, PricePerUnit, LocationCode, then
        ''' BuildingElement (11), Space, User and ChangeDate (14).
        ''' </summary>
        <DataMember()>
        <Display(Order:=11)>
        Public Property BuildingElement() As String
            Get
                Return Me._buildingElement
            End Get
            Set(value As String)
                If Not String.Equals(Me._buildingElement, value) Then
                    Me.RaiseDataMemberChanging("BuildingElement")
                    Me.ValidateProperty("BuildingElement", value)
                    Me._buildingElement = value
                    Me.RaiseDataMemberChanged("BuildingElement")
                End If
            End Set
        End Property

        <DataMember()>
        <Display(Order:=2)>
        Public Property CalculationCode() As String
            Get
                Return Me._calculationCode
            End Get
            Set(value As String)
                If Not String.Equals(Me._calculationCode, value) Then
                    Me.RaiseDataMemberChanging("CalculationCode")
                    Me.ValidateProperty("CalculationCode", value)
                    Me._calculationCode = value
                    Me.RaiseDataMemberChanged("CalculationCode")
                End If
            End Set
        End Property

        <DataMember()>
        <Display(Order:=14)>
        Public Property ChangeDate() As System.Nullable(Of Date)
            Get
                Return Me._changeDate
            End Get
            Set(value As System.Nullable(Of Date))
                ' Object.Equals treats two null dates as equal, so clearing an already empty
                ' ChangeDate raises nothing.
                If Not Object.Equals(Me._changeDate, value) Then
                    Me.RaiseDataMemberChanging("ChangeDate")
                    Me.ValidateProperty("ChangeDate", value)
                    Me._changeDate = value
                    Me.RaiseDataMemberChanged("ChangeDate")
                End If
            End Set
        End Property

        <DataMember()>
        <Display(Order:=3)>
        Public Property Code() As String
            Get
                Return Me._code
            End Get
            Set(value As String)
                If Not String.Equals(Me._code, value) Then
                    Me.RaiseDataMemberChanging("Code")
                    Me.ValidateProperty("Code", value)
                    Me._code = value
                    Me.RaiseDataMemberChanged("Code")
                End If
            End Set
        End Property

        ''' <summary>
        ''' ComponentID is an ordinary tracked member, not the key, so several entities of this type
        ''' can share one ComponentID.
        ''' </summary>
        <DataMember()>
        <Display(Order:=1)>
        Public Property ComponentID() As Integer
            Get
                Return Me._componentID
            End Get
            Set(value As Integer)
                If (Me._componentID <> value) Then
                    Me.RaiseDataMemberChanging("ComponentID")
                    Me.ValidateProperty("ComponentID", value)
                    Me._componentID = value
                    Me.RaiseDataMemberChanged("ComponentID")
                End If
            End Set
        End Property

        ''' <summary>
        ''' LetterConnectID is the key. It may be assigned only as an initial value, and its
        ''' original value is sent back with submitted changes.
        ''' </summary>
        <DataMember()>
        <Display(Order:=0)>
        <Key()>
        <Editable(False, AllowInitialValue:=True)>
        <RoundtripOriginal()>
        Public Property LetterConnectID() As System.Guid
            Get
                Return Me._letterConnectID
            End Get
            Set(value As System.Guid)
                ' Guid comparison is by value. Like the other key setters, this one raises only a
                ' plain property change.
                If (Me._letterConnectID <> value) Then
                    Me.ValidateProperty("LetterConnectID", value)
                    Me._letterConnectID = value
                    Me.RaisePropertyChanged("LetterConnectID")
                End If
            End Set
        End Property

        <DataMember()>
        <Display(Order:=10)>
        Public Property LocationCode() As String
            Get
                Return Me._locationCode
            End Get
            Set(value As String)
                If Not String.Equals(Me._locationCode, value) Then
                    Me.RaiseDataMemberChanging("LocationCode")
                    Me.ValidateProperty("LocationCode", value)
                    Me._locationCode = value
                    Me.RaiseDataMemberChanged("LocationCode")
                End If
            End Set
        End Property

        <DataMember()>
        <Display(Order:=4)>
        Public Property Name() As String
            Get
                Return Me._name
            End Get
            Set(value As String)
                If Not String.Equals(Me._name, value) Then
                    Me.RaiseDataMemberChanging("Name")
                    Me.ValidateProperty("Name", value)
                    Me._name = value
                    Me.RaiseDataMemberChanged("Name")
                End If
            End Set
        End Property

        ''' <summary>
        ''' PricePerUnit, Quantity and TotalSum are stored independently. Nothing in this class
        ''' recalculates TotalSum when the other two change.
        ''' </summary>
        <DataMember()>
        <Display(Order:=9)>
        Public Property PricePerUnit() As Double
            Get
                Return Me._pricePerUnit
            End Get
            Set(value As Double)
                If (Me._pricePerUnit <> value) Then
                    Me.RaiseDataMemberChanging("PricePerUnit")
                    Me.ValidateProperty("PricePerUnit", value)
                    Me._pricePerUnit = value
                    Me.RaiseDataMemberChanged("PricePerUnit")
                End If
            End Set
        End Property

        <DataMember()>
        <Display(Order:=5)>
        Public Property Quantity() As Double
            Get
                Return Me._quantity
            End Get
            Set(value As Double)
                ' Double inequality treats NaN as different from NaN, so repeating a NaN
                ' assignment raises notifications each time.
                If (Me._quantity <> value) Then
                    Me.RaiseDataMemberChanging("Quantity")
                    Me.ValidateProperty("Quantity", value)
                    Me._quantity = value
                    Me.RaiseDataMemberChanged("Quantity")
                End If
            End Set
        End Property

        <DataMember()>
        <Display(Order:=12)>
        Public Property Space() As String
            Get
                Return Me._space
            End Get
            Set(value As String)
                If Not String.Equals(Me._space, value) Then
                    Me.RaiseDataMemberChanging("Space")
                    Me.ValidateProperty("Space", value)
                    Me._space = value
                    Me.RaiseDataMemberChanged("Space")
                End If
            End Set
        End Property

        ''' <summary>
        ''' Editable(True) explicitly marks Sum as user-editable. SetSumCheckedForComponents relies
        ''' on this setter to change the flag in bulk.
        ''' </summary>
        <DataMember()>
        <Display(Order:=7)>
        <Editable(True)>
        Public Property Sum() As Boolean
            Get
                Return Me._sum
            End Get
            Set(value As Boolean)
                If (Me._sum <> value) Then
                    Me.RaiseDataMemberChanging("Sum")
                    Me.ValidateProperty("Sum", value)
                    Me._sum = value
                    Me.RaiseDataMemberChanged("Sum")
                End If
            End Set
        End Property

        <DataMember()>
        <Display(Order:=8)>
        Public Property TotalSum() As Double
            Get
                Return Me._totalSum
            End Get
            Set(value As Double)
                If (Me._totalSum <> value) Then
                    Me.RaiseDataMemberChanging("TotalSum")
                    Me.ValidateProperty("TotalSum", value)
                    Me._totalSum = value
                    Me.RaiseDataMemberChanged("TotalSum")
                End If
            End Set
        End Property

        <DataMember()>
        <Display(Order:=6)>
        Public Property Unit() As String
            Get
                Return Me._unit
            End Get
            Set(value As String)
                ' The comparison is ordinal and case-sensitive, unlike the culture-aware,
                ' case-insensitive unit filter above. "m2" to "M2" therefore counts as an edit
                ' here but matches the same filter.
                If Not String.Equals(Me._unit, value) Then
                    Me.RaiseDataMemberChanging("Unit")
                    Me.ValidateProperty("Unit", value)
                    Me._unit = value
                    Me.RaiseDataMemberChanged("Unit")
                End If
            End Set
        End Property

        <DataMember()>
        <Display(Order:=13)>
        Public Property User() As String
            Get
                Return Me._user
            End Get
            Set(value As String)
                If Not String.Equals(Me._user, value) Then
                    Me.RaiseDataMemberChanging("User")
                    Me.ValidateProperty("User", value)
                    Me._user = value
                    Me.RaiseDataMemberChanged("User")
                End If
            End Set
        End Property

        ''' <summary>
        ''' Returns the boxed Guid key, so two instances with the same LetterConnectID are treated
        ''' as one entity.
        ''' </summary>
        Public Overrides Function GetIdentity() As Object
            Return Me._letterConnectID
        End Function

    End Class
End Namespace
