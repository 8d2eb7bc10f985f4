' Client-side WCF RIA Services entity for one resource record with pricing, quantity, location and
' audit fields, exchanged with the server through data-contract serialization. Almost every
' property setter follows the same sequence: it ignores an unchanged value, raises the changing
' notification, validates, stores the field, then raises the changed notification, so the Entity
' base can track edits. The key setter is the only exception. Two shared helpers work on
' collections of these entities: one filters by unit, the other sets the Sum flag on entities that
' can still be edited. Identity is the Guid key, which the base class uses to tell instances
' apart.
Imports System.ComponentModel.DataAnnotations
Imports System.Runtime.Serialization

Namespace Server.Model
    ''' <summary>
    ''' The contract namespace sets the XML names used on the wire, so it must stay equal to the one
    ''' the service serializes with, or the members will not match up when data is read.
    ''' </summary>
    <DataContract(Namespace:="http://schemas.datacontract.org/2004/07/Selranix.QuantityBrowser.Server.Model")>
    Public NotInheritable Class LetterConnectResourceLocation
        Inherits Global.System.ServiceModel.DomainServices.Client.Entity

        ''' <summary>
        ''' Backing fields, one for each public property. They are written only through the setters
        ''' below, so every change goes through validation and change notification.
        ''' </summary>
        Private _buildingElement As String
        Private _calculationCode As String
        ''' <summary>
        ''' Nullable, so a record that has never been changed can hold Nothing instead of a fake
        ''' date.
        ''' </summary>
        Private _changeDate As Global.System.Nullable(Of Date)
        Private _component As String
        Private _letterConnectID As Global.System.Guid
        Private _locationCode As String
        Private _name As String
        Private _pricePerUnit As Double
        Private _pricingWithResources As Boolean
        Private _quantity As Double
        Private _resource As String
        Private _resourceClass As String
        Private _resourceGroup As String
        Private _resourceID As Integer
        Private _resourceNumber As String
        Private _space As String
        Private _sum As Boolean
        Private _totalSum As Double
        Private _unit As String
        Private _user As String

        ''' <summary>
        ''' Returns a deferred LINQ query, so the filter runs each time the result is enumerated and
        ''' reflects the collection at that moment. The match ignores case under the current
        ''' culture, so "m2" matches "M2". If vUnit is Nothing, nothing matches. Every resource must
        ''' have a non-Nothing Unit, because Equals is called on it during enumeration.
        ''' </summary>
        Public Shared Function GetResourcesWithSpecificUnit(ByVal voResources As IEnumerable(Of LetterConnectResourceLocation), ByVal vUnit As String) As IEnumerable(Of LetterConnectResourceLocation)
            Return From resource In voResources Where resource.Unit.Equals(vUnit, StringComparison.CurrentCultureIgnoreCase) Select resource
        End Function

        ''' <summary>
        ''' Read-only entities are skipped, so only editable entities have Sum assigned. Entities
        ''' that already hold vCheck raise no events, because the Sum setter ignores unchanged
        ''' values. An empty sequence does nothing.
        ''' </summary>
        Public Shared Sub SetSumCheckedForResources(ByVal voResources As IEnumerable(Of LetterConnectResourceLocation), ByVal vCheck As Boolean)
            For Each resource As LetterConnectResourceLocation In voResources
                If Not resource.IsReadOnly Then
                    resource.Sum = vCheck
                End If
            Next
        End Sub

        ''' <summary>
        ''' The Entity base constructor must run first so that change tracking and validation state
        ''' exist before any property is set.
        ''' </summary>
        Public Sub New()
            MyBase.New()
        End Sub

        ''' <summary>
        ''' The Display Order values, from 0 on the key to 18 on ChangeDate, give the column order
        ''' for UI that builds its layout from these attributes. PricingWithResources has no order,
        ''' so it is left to the default placement.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute()>
        <Display(Order:=14)>
        Public Property BuildingElement() As String
            Get
                Return Me._buildingElement
            End Get
            Set(ByVal value As String)
                ' The shared String.Equals compares ordinally and accepts Nothing on either side.
                ' "A" to "a" counts as a change, while Nothing to Nothing does not, so no
                ' notification or tracked edit is raised for it.
                If (String.Equals(Me._buildingElement, value) = false) Then
                    ' Changing is raised before validation and storage, so the base class can
                    ' record the original state before the field is overwritten.
                    Me.RaiseDataMemberChanging("BuildingElement")
                    Me.ValidateProperty("BuildingElement", value)
                    Me._buildingElement = value
                    Me.RaiseDataMemberChanged("BuildingElement")
                End If
            End Set
        End Property

        <System.Runtime.Serialization.DataMemberAttribute()>
        <Display(Order:=2)>
        Public Property CalculationCode() As String
            Get
                Return Me._calculationCode
            End Get
            Set(ByVal value As String)
                If (String.Equals(Me._calculationCode, value) = false) Then
                    Me.RaiseDataMemberChanging("CalculationCode")
                    Me.ValidateProperty("CalculationCode", value)
                    Me._calculationCode = value
                    Me.RaiseDataMemberChanged("CalculationCode")
                End If
            End Set
        End Property

        <System.Runtime.Serialization.DataMemberAttribute()>
        <Display(Order:=18)>
        Public Property ChangeDate() As Global.System.Nullable(Of Date)
            Get
                Return Me._changeDate
            End Get
            Set(ByVal value As Global.System.Nullable(Of Date))
                ' Nullable Equals treats two Nothing values as equal and Nothing against any date
                ' as different. Clearing a set date therefore still raises the notifications.
                If (Me._changeDate.Equals(value) = false) Then
                    Me.RaiseDataMemberChanging("ChangeDate")
                    Me.ValidateProperty("ChangeDate", value)
                    Me._changeDate = value
                    Me.RaiseDataMemberChanged("ChangeDate")
                End If
            End Set
        End Property

        <System.Runtime.Serialization.DataMemberAttribute()>
        <Display(Order:=13)>
        Public Property Component() As String
            Get
                Return Me._component
            End Get
            Set(ByVal value As String)
                If (String.Equals(Me._component, value) = false) Then
                    Me.RaiseDataMemberChanging("Component")
                    Me.ValidateProperty("Component", value)
                    Me._component = value
                    Me.RaiseDataMemberChanged("Component")
                End If
            End Set
        End Property

        ''' <summary>
        ''' Key marks this as the entity's identity. Editable(false, AllowInitialValue:=true) lets
        ''' it be assigned only while the entity is new. RoundtripOriginal sends the original value
        ''' back to the server with updates.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute()>
        <EditableAttribute(false, AllowInitialValue:=true), 
         Display(Order:=0), 
         Key(), 
         RoundtripOriginal()>
        Public Property LetterConnectID() As Global.System.Guid
            Get
                Return Me._letterConnectID
            End Get
            Set(ByVal value As Global.System.Guid)
                ' Unlike the other setters, this one raises only RaisePropertyChanged, not the
                ' data-member changing and changed calls. Assigning the key therefore does not go
                ' through the data-member change notifications the other properties use.
                If ((Me._letterConnectID = value) = false) Then
                    Me.ValidateProperty("LetterConnectID", value)
                    Me._letterConnectID = value
                    Me.RaisePropertyChanged("LetterConnectID")
                End If
            End Set
        End Property

        <System.Runtime.Serialization.DataMemberAttribute()>
        <Display(Order:=16)>
        Public Property LocationCode() As String
            Get
                Return Me._locationCode
            End Get
            Set(ByVal value As String)
                If (String.Equals(Me._locationCode, value) = false) Then
                    Me.RaiseDataMemberChanging("LocationCode")
                    Me.ValidateProperty("LocationCode", value)
                    Me._locationCode = value
                    Me.RaiseDataMemberChanged("LocationCode")
                End If
            End Set
        End Property

        <System.Runtime.Serialization.DataMemberAttribute()>
        <Display(Order:=7)>
        Public Property Name() As String
            Get
                Return Me._name
            End Get
            Set(ByVal value As String)
                If (String.Equals(Me._name, value) = false) Then
                    Me.RaiseDataMemberChanging("Name")
                    Me.ValidateProperty("Name", value)
                    Me._name = value
                    Me.RaiseDataMemberChanged("Name")
                End If
            End Set
        End Property

        <System.Runtime.Serialization.DataMemberAttribute()>
        <Display(Order:=11)>
        Public Property PricePerUnit() As Double
            Get
                Return Me._pricePerUnit
            End Get
            Set(ByVal value As Double)
                ' Doubles are compared with =, so 2.5 to 2.5 is skipped. NaN never equals itself,
                ' though, so assigning NaN over NaN still raises the notifications.
                If (Me._pricePerUnit = value) = false Then
                    Me.RaiseDataMemberChanging("PricePerUnit")
                    Me.ValidateProperty("PricePerUnit", value)
                    Me._pricePerUnit = value
                    Me.RaiseDataMemberChanged("PricePerUnit")
                End If
            End Set
        End Property

        ''' <summary>
        ''' This property has no Display attribute, so it gets no explicit column position, unlike
        ''' its neighbours.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute()>
        Public Property PricingWithResources() As Boolean
            Get
                Return Me._pricingWithResources
            End Get
            Set(ByVal value As Boolean)
                If (Me._pricingWithResources = value) = false Then
                    Me.RaiseDataMemberChanging("PricingWithResources")
                    Me.ValidateProperty("PricingWithResources", value)
                    Me._pricingWithResources = value
                    Me.RaiseDataMemberChanged("PricingWithResources")
                End If
            End Set
        End Property

        <System.Runtime.Serialization.DataMemberAttribute()>
        <Display(Order:=8)>
        Public Property Quantity() As Double
            Get
                Return Me._quantity
            End Get
            Set(ByVal value As Double)
                ' Quantity is stored as given. Nothing here recomputes TotalSum when it changes.
                If (Me._quantity = value) = false Then
                    Me.RaiseDataMemberChanging("Quantity")
                    Me.ValidateProperty("Quantity", value)
                    Me._quantity = value
                    Me.RaiseDataMemberChanged("Quantity")
                End If
            End Set
        End Property

        <System.Runtime.Serialization.DataMemberAttribute()>
        <Display(Order:=4)>
        Public Property Resource() As String
            Get
                Return Me._resource
            End Get
            Set(ByVal value As String)
                If (String.Equals(Me._resource, value) = false) Then
                    Me.RaiseDataMemberChanging("Resource")
                    Me.ValidateProperty("Resource", value)
                    Me._resource = value
                    Me.RaiseDataMemberChanged("Resource")
                End If
            End Set
        End Property

        <System.Runtime.Serialization.DataMemberAttribute()>
        <Display(Order:=3)>
        Public Property ResourceClass() As String
            Get
                Return Me._resourceClass
            End Get
            Set(ByVal value As String)
                If (String.Equals(Me._resourceClass, value) = false) Then
                    Me.RaiseDataMemberChanging("ResourceClass")
                    Me.ValidateProperty("ResourceClass", value)
                    Me._resourceClass = value
                    Me.RaiseDataMemberChanged("ResourceClass")
                End If
            End Set
        End Property

        <System.Runtime.Serialization.DataMemberAttribute()>
        <Display(Order:=5)>
        Public Property ResourceGroup() As String
            Get
                Return Me._resourceGroup
            End Get
            Set(ByVal value As String)
                If (String.Equals(Me._resourceGroup, value) = false) Then
                    Me.RaiseDataMemberChanging("ResourceGroup")
                    Me.ValidateProperty("ResourceGroup", value)
                    Me._resourceGroup = value
                    Me.RaiseDataMemberChanged("ResourceGroup")
                End If
            End Set
        End Property

        ''' <summary>
        ''' The Integer ResourceID is a separate field from the Guid key, and identity does not
        ''' depend on it.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute()>
        <Display(Order:=1)>
        Public Property ResourceID() As Integer
            Get
                Return Me._resourceID
            End Get
            Set(ByVal value As Integer)
                If (Me._resourceID = value) = false Then
                    Me.RaiseDataMemberChanging("ResourceID")
                    Me.ValidateProperty("ResourceID", value)
                    Me._resourceID = value
                    Me.RaiseDataMemberChanged("ResourceID")
                End If
            End Set
        End Property

        <System.Runtime.Serialization.DataMemberAttribute()>
        <Display(Order:=6)>
        Public Property ResourceNumber() As String
            Get
                Return Me._resourceNumber
            End Get
            Set(ByVal value As String)
                If (String.Equals(Me._resourceNumber, value) = false) Then
                    Me.RaiseDataMemberChanging("ResourceNumber")
                    Me.ValidateProperty("ResourceNumber", value)
                    Me._resourceNumber = value
                    Me.RaiseDataMemberChanged("ResourceNumber")
                End If
            End Set
        End Property

        <System.Runtime.Serialization.DataMemberAttribute()>
        <Display(Order:=15)>
        Public Property Space() As String
            Get
                Return Me._space
            End Get
            Set(ByVal value As String)
                If (String.Equals(Me._space, value) = false) Then
                    Me.RaiseDataMemberChanging("Space")
                    Me.ValidateProperty("Space", value)
                    Me._space = value
                    Me.RaiseDataMemberChanged("Space")
                End If
            End Set
        End Property

        ''' <summary>
        ''' Sum is explicitly marked editable. SetSumCheckedForResources writes this flag in bulk,
        ''' but only on entities that are not read-only.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute(),
         EditableAttribute(true),
         Display(Order:=10)>
        Public Property Sum() As Boolean
            Get
                Return Me._sum
            End Get
            Set(ByVal value As Boolean)
                If (Me._sum = value) = false Then
                    Me.RaiseDataMemberChanging("Sum")
                    Me.ValidateProperty("Sum", value)
                    Me._sum = value
                    Me.RaiseDataMemberChanged("Sum")
                End If
            End Set
        End Property

        ''' <summary>
        ''' TotalSum is a stored value, set like any other member. It is not derived here from
        ''' Quantity and PricePerUnit, so callers must keep it consistent themselves.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute()>
        <Display(Order:=12)>
        Public Property TotalSum() As Double
            Get
                Return Me._totalSum
            End Get
            Set(ByVal value As Double)
                If (Me._totalSum = value) = false Then
                    Me.RaiseDataMemberChanging("TotalSum")
                    Me.ValidateProperty("TotalSum", value)
                    Me._totalSum = value
                    Me.RaiseDataMemberChanged("TotalSum")
                End If
            End Set
        End Property

        ''' <summary>
        ''' GetResourcesWithSpecificUnit filters on this value with a culture-aware,
        ''' case-insensitive match, while the setter's change check is ordinal. Changing "M2" to
        ''' "m2" raises notifications even though the filter treats both values the same.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute()>
        <Display(Order:=9)>
        Public Property Unit() As String
            Get
                Return Me._unit
            End Get
            Set(ByVal value As String)
                If (String.Equals(Me._unit, value) = false) Then
                    Me.RaiseDataMemberChanging("Unit")
                    Me.ValidateProperty("Unit", value)
                    Me._unit = value
                    Me.RaiseDataMemberChanged("Unit")
                End If
            End Set
        End Property

        ''' <summary>
        ''' Display Order 17 places this just before ChangeDate in generated layouts.
        ''' </summary>
        <System.Runtime.Serialization.DataMemberAttribute()>
        <Display(Order:=17)>
        Public Property User() As String
            Get
                Return Me._user
            End Get
            Set(ByVal value As String)
                If (String.Equals(Me._user, value) = false) Then
                    Me.RaiseDataMemberChanging("User")
                    Me.ValidateProperty("User", value)
                    Me._user = value
                    Me.RaiseDataMemberChanged("User")
                End If
            End Set
        End Property

        ''' <summary>
        ''' Returns the boxed Guid key rather than a copy of any other field. Two instances holding
        ''' the same LetterConnectID are therefore treated as the same entity by identity-based
        ''' lookups in the base framework. An unassigned key is Guid.Empty, which all new instances
        ''' share until a key is set.
        ''' </summary>
        Public Overrides Function GetIdentity() As Object
            Return _letterConnectID
        End Function

    End Class
End Namespace
