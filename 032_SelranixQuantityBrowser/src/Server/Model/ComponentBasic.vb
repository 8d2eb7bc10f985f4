' Holds one component row on the client side of a WCF RIA Services domain context. Its values
' arrive through data-contract serialization, and the Entity base class tracks changes to them.
' Four string members together form the entity's identity, and GetIdentity turns them into a
' composite EntityKey only once all four are set. The numeric members are nullable doubles for
' cost, hours, quantity and labor cost per class; the key members and the two per-unit members
' raise only a plain property-changed notification, while the rest go through the base class's
' data-member changing and changed pair. Every setter compares first, then validates, stores and
' notifies, so assigning the current value does nothing at all.
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports System.Runtime.Serialization
Imports System.ServiceModel.DomainServices.Client

Namespace Server.Model
    
    ''' <summary>
    ''' The namespace string must match the data contract namespace used on the service side, or the
    ''' serializer will not map incoming members onto this class.
    ''' </summary>
    <DataContractAttribute(Namespace:="http://schemas.datacontract.org/2004/07/Selranix.QuantityBrowser."& _ 
        "Server.Model")>  _
    Public NotInheritable Class ComponentBasic
        Inherits Entity
        
        ''' <summary>
        ''' Backing fields hold the raw values; reading or writing them directly, as GetIdentity
        ''' does, skips validation and raises no events.
        ''' </summary>
        Private _classCode As String
        
        Private _code As String
        
        ''' <summary>
        ''' Nothing here means no value; the setters compare with Nullable.Equals, so Nothing equals
        ''' Nothing but differs from 0.0.
        ''' </summary>
        Private _costPercent As System.Nullable(Of Double)
        
        Private _costPerUnit As System.Nullable(Of Double)
        
        Private _hoursPercent As System.Nullable(Of Double)
        
        Private _hoursPerUnit As System.Nullable(Of Double)
        
        ''' <summary>
        ''' Nine numbered labor cost classes plus an Other bucket, each kept in its own field with
        ''' an identical setter pattern below.
        ''' </summary>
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
        
        Private _name As String
        
        Private _quantity As System.Nullable(Of Double)
        
        Private _totalCost As System.Nullable(Of Double)
        
        Private _totalHours As System.Nullable(Of Double)
        
        Private _unit As String
        
        ''' <summary>
        ''' Only runs the Entity constructor, so every member starts as Nothing and GetIdentity
        ''' returns Nothing until all four key strings are set.
        ''' </summary>
        Public Sub New()
            MyBase.New
        End Sub
        
        ''' <summary>
        ''' First part of the four-part key. EditableAttribute(false, AllowInitialValue:=true)
        ''' relaxes the edit rule for an initial value, and RoundtripOriginal sends the original
        ''' value back with submitted changes.
        ''' </summary>
        <DataMemberAttribute(),  _
         EditableAttribute(false, AllowInitialValue:=true),  _
         KeyAttribute(),  _
         RoundtripOriginalAttribute()>  _
        Public Property ClassCode() As String
            Get
                Return Me._classCode
            End Get
            Set
                ' The shared String.Equals treats two Nothing values as equal, so no event fires,
                ' while Nothing against an empty string counts as a change.
                If (Not (String.Equals(Me._classCode, value) = true)) Then
                    ' Validation runs before the field is written, so a value that fails the
                    ' attribute rules throws and the old value stays in place.
                    Me.ValidateProperty("ClassCode", value)
                    Me._classCode = value
                    ' Key setters raise only the plain notification and never call
                    ' RaiseDataMemberChanging or RaiseDataMemberChanged, unlike the editable
                    ' numeric members.
                    Me.RaisePropertyChanged("ClassCode")
                End If
            End Set
        End Property
        
        <DataMemberAttribute(),  _
         EditableAttribute(false, AllowInitialValue:=true),  _
         KeyAttribute(),  _
         RoundtripOriginalAttribute()>  _
        Public Property Code() As String
            Get
                Return Me._code
            End Get
            Set
                ' Same guard as ClassCode: the shared String.Equals handles Nothing on either side
                ' without throwing.
                If (Not (String.Equals(Me._code, value) = true)) Then
                    Me.ValidateProperty("Code", value)
                    Me._code = value
                    Me.RaisePropertyChanged("Code")
                End If
            End Set
        End Property
        
        <DataMemberAttribute()>  _
        Public Property CostPercent() As System.Nullable(Of Double)
            Get
                Return Me._costPercent
            End Get
            Set
                ' Equal values skip the whole block, so assigning 12.5 when the field already
                ' holds 12.5 raises nothing and runs no validation.
                If ((Me._costPercent.Equals(value) = false)) Then
                    ' RaiseDataMemberChanging comes before validation and the write, and
                    ' RaiseDataMemberChanged after, so the base class sees the member both before
                    ' and after the change.
                    Me.RaiseDataMemberChanging("CostPercent")
                    Me.ValidateProperty("CostPercent", value)
                    Me._costPercent = value
                    Me.RaiseDataMemberChanged("CostPercent")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' Not editable and read-only; unlike the key members it has no AllowInitialValue, so the
        ''' edit rule is not relaxed even for a new entity.
        ''' </summary>
        <DataMemberAttribute(),  _
         EditableAttribute(false),  _
         ReadOnlyAttribute(true)>  _
        Public Property CostPerUnit() As System.Nullable(Of Double)
            Get
                Return Me._costPerUnit
            End Get
            Set
                If ((Me._costPerUnit.Equals(value) = false)) Then
                    ' Like the key members, this setter validates and raises only the plain
                    ' notification, without the data-member pair.
                    Me.ValidateProperty("CostPerUnit", value)
                    Me._costPerUnit = value
                    Me.RaisePropertyChanged("CostPerUnit")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' Same compare, changing, validate, store, changed sequence as CostPercent.
        ''' </summary>
        <DataMemberAttribute()>  _
        Public Property HoursPercent() As System.Nullable(Of Double)
            Get
                Return Me._hoursPercent
            End Get
            Set
                If ((Me._hoursPercent.Equals(value) = false)) Then
                    Me.RaiseDataMemberChanging("HoursPercent")
                    Me.ValidateProperty("HoursPercent", value)
                    Me._hoursPercent = value
                    Me.RaiseDataMemberChanged("HoursPercent")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' Read-only counterpart to CostPerUnit, with the same attributes and the same plain
        ''' notification.
        ''' </summary>
        <DataMemberAttribute(),  _
         EditableAttribute(false),  _
         ReadOnlyAttribute(true)>  _
        Public Property HoursPerUnit() As System.Nullable(Of Double)
            Get
                Return Me._hoursPerUnit
            End Get
            Set
                If ((Me._hoursPerUnit.Equals(value) = false)) Then
                    Me.ValidateProperty("HoursPerUnit", value)
                    Me._hoursPerUnit = value
                    Me.RaisePropertyChanged("HoursPerUnit")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' LaborCostClass1 through LaborCostClass9 and LaborCostClassOther share one setter
        ''' pattern; without DataMemberAttribute a member is left out of serialization.
        ''' </summary>
        <DataMemberAttribute()>  _
        Public Property LaborCostClass1() As System.Nullable(Of Double)
            Get
                Return Me._laborCostClass1
            End Get
            Set
                If ((Me._laborCostClass1.Equals(value) = false)) Then
                    ' The name string passed to the Raise and Validate calls must match the
                    ' property name exactly, because the base class and bindings look the member
                    ' up by that name.
                    Me.RaiseDataMemberChanging("LaborCostClass1")
                    Me.ValidateProperty("LaborCostClass1", value)
                    Me._laborCostClass1 = value
                    Me.RaiseDataMemberChanged("LaborCostClass1")
                End If
            End Set
        End Property
        
        <DataMemberAttribute()>  _
        Public Property LaborCostClass2() As System.Nullable(Of Double)
            Get
                Return Me._laborCostClass2
            End Get
            Set
                If ((Me._laborCostClass2.Equals(value) = false)) Then
                    Me.RaiseDataMemberChanging("LaborCostClass2")
                    Me.ValidateProperty("LaborCostClass2", value)
                    Me._laborCostClass2 = value
                    Me.RaiseDataMemberChanged("LaborCostClass2")
                End If
            End Set
        End Property
        
        <DataMemberAttribute()>  _
        Public Property LaborCostClass3() As System.Nullable(Of Double)
            Get
                Return Me._laborCostClass3
            End Get
            Set
                ' Each labor class setter checks only its own field; nothing here sums the classes
                ' or checks them against TotalCost.
                If ((Me._laborCostClass3.Equals(value) = false)) Then
                    Me.RaiseDataMemberChanging("LaborCostClass3")
                    Me.ValidateProperty("LaborCostClass3", value)
                    Me._laborCostClass3 = value
                    Me.RaiseDataMemberChanged("LaborCostClass3")
                End If
            End Set
        End Property
        
        <DataMemberAttribute()>  _
        Public Property LaborCostClass4() As System.Nullable(Of Double)
            Get
                Return Me._laborCostClass4
            End Get
            Set
                If ((Me._laborCostClass4.Equals(value) = false)) Then
                    Me.RaiseDataMemberChanging("LaborCostClass4")
                    Me.ValidateProperty("LaborCostClass4", value)
                    Me._laborCostClass4 = value
                    Me.RaiseDataMemberChanged("LaborCostClass4")
                End If
            End Set
        End Property
        
        <DataMemberAttribute()>  _
        Public Property LaborCostClass5() As System.Nullable(Of Double)
            Get
                Return Me._laborCostClass5
            End Get
            Set
                If ((Me._laborCostClass5.Equals(value) = false)) Then
                    Me.RaiseDataMemberChanging("LaborCostClass5")
                    Me.ValidateProperty("LaborCostClass5", value)
                    Me._laborCostClass5 = value
                    Me.RaiseDataMemberChanged("LaborCostClass5")
                End If
            End Set
        End Property
        
        <DataMemberAttribute()>  _
        Public Property LaborCostClass6() As System.Nullable(Of Double)
            Get
                Return Me._laborCostClass6
            End Get
            Set
                If ((Me._laborCostClass6.Equals(value) = false)) Then
                    Me.RaiseDataMemberChanging("LaborCostClass6")
                    Me.ValidateProperty("LaborCostClass6", value)
                    Me._laborCostClass6 = value
                    Me.RaiseDataMemberChanged("LaborCostClass6")
                End If
            End Set
        End Property
        
        <DataMemberAttribute()>  _
        Public Property LaborCostClass7() As System.Nullable(Of Double)
            Get
                Return Me._laborCostClass7
            End Get
            Set
                If ((Me._laborCostClass7.Equals(value) = false)) Then
                    Me.RaiseDataMemberChanging("LaborCostClass7")
                    Me.ValidateProperty("LaborCostClass7", value)
                    Me._laborCostClass7 = value
                    Me.RaiseDataMemberChanged("LaborCostClass7")
                End If
            End Set
        End Property
        
        <DataMemberAttribute()>  _
        Public Property LaborCostClass8() As System.Nullable(Of Double)
            Get
                Return Me._laborCostClass8
            End Get
            Set
                If ((Me._laborCostClass8.Equals(value) = false)) Then
                    Me.RaiseDataMemberChanging("LaborCostClass8")
                    Me.ValidateProperty("LaborCostClass8", value)
                    Me._laborCostClass8 = value
                    Me.RaiseDataMemberChanged("LaborCostClass8")
                End If
            End Set
        End Property
        
        <DataMemberAttribute()>  _
        Public Property LaborCostClass9() As System.Nullable(Of Double)
            Get
                Return Me._laborCostClass9
            End Get
            Set
                If ((Me._laborCostClass9.Equals(value) = false)) Then
                    Me.RaiseDataMemberChanging("LaborCostClass9")
                    Me.ValidateProperty("LaborCostClass9", value)
                    Me._laborCostClass9 = value
                    Me.RaiseDataMemberChanged("LaborCostClass9")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' Catch-all labor class, handled exactly like the numbered ones.
        ''' </summary>
        <DataMemberAttribute()>  _
        Public Property LaborCostClassOther() As System.Nullable(Of Double)
            Get
                Return Me._laborCostClassOther
            End Get
            Set
                If ((Me._laborCostClassOther.Equals(value) = false)) Then
                    Me.RaiseDataMemberChanging("LaborCostClassOther")
                    Me.ValidateProperty("LaborCostClassOther", value)
                    Me._laborCostClassOther = value
                    Me.RaiseDataMemberChanged("LaborCostClassOther")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' Third part of the key; its value sits third in the array that GetIdentity builds.
        ''' </summary>
        <DataMemberAttribute(),  _
         EditableAttribute(false, AllowInitialValue:=true),  _
         KeyAttribute(),  _
         RoundtripOriginalAttribute()>  _
        Public Property Name() As String
            Get
                Return Me._name
            End Get
            Set
                ' A changed Name changes the result of GetIdentity, since the key is read straight
                ' from these fields.
                If (Not (String.Equals(Me._name, value) = true)) Then
                    Me.ValidateProperty("Name", value)
                    Me._name = value
                    Me.RaisePropertyChanged("Name")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' Quantity is stored as given; nothing in this class multiplies it by the per-unit values.
        ''' </summary>
        <DataMemberAttribute()>  _
        Public Property Quantity() As System.Nullable(Of Double)
            Get
                Return Me._quantity
            End Get
            Set
                If ((Me._quantity.Equals(value) = false)) Then
                    Me.RaiseDataMemberChanging("Quantity")
                    Me.ValidateProperty("Quantity", value)
                    Me._quantity = value
                    Me.RaiseDataMemberChanged("Quantity")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' TotalCost and TotalHours are plain stored values that nothing here derives, so they can
        ''' disagree with Quantity times CostPerUnit or HoursPerUnit.
        ''' </summary>
        <DataMemberAttribute()>  _
        Public Property TotalCost() As System.Nullable(Of Double)
            Get
                Return Me._totalCost
            End Get
            Set
                If ((Me._totalCost.Equals(value) = false)) Then
                    Me.RaiseDataMemberChanging("TotalCost")
                    Me.ValidateProperty("TotalCost", value)
                    Me._totalCost = value
                    Me.RaiseDataMemberChanged("TotalCost")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' Same editable pattern as TotalCost, with its own field and name string.
        ''' </summary>
        <DataMemberAttribute()>  _
        Public Property TotalHours() As System.Nullable(Of Double)
            Get
                Return Me._totalHours
            End Get
            Set
                If ((Me._totalHours.Equals(value) = false)) Then
                    Me.RaiseDataMemberChanging("TotalHours")
                    Me.ValidateProperty("TotalHours", value)
                    Me._totalHours = value
                    Me.RaiseDataMemberChanged("TotalHours")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' Fourth and last part of the key, with the same edit and round-trip rules as ClassCode.
        ''' </summary>
        <DataMemberAttribute(),  _
         EditableAttribute(false, AllowInitialValue:=true),  _
         KeyAttribute(),  _
         RoundtripOriginalAttribute()>  _
        Public Property Unit() As String
            Get
                Return Me._unit
            End Get
            Set
                ' Same String.Equals guard as the other key setters, so Nothing and an unchanged
                ' value raise no event.
                If (Not (String.Equals(Me._unit, value) = true)) Then
                    Me.ValidateProperty("Unit", value)
                    Me._unit = value
                    Me.RaisePropertyChanged("Unit")
                End If
            End Set
        End Property
        
        ''' <summary>
        ''' Supplies the identity the Entity base class uses to tell instances apart; while any key
        ''' part is missing, the entity has no identity yet.
        ''' </summary>
        Public Overrides Function GetIdentity() As Object
            ' Any single Nothing key part gives Nothing: ClassCode "A", Code "10", Name Nothing
            ' and Unit "m" return Nothing, and setting Name to "Pipe" then yields a key.
            If (((Me._classCode Is Nothing)  _
                        OrElse ((Me._code Is Nothing)  _
                        OrElse ((Me._name Is Nothing)  _
                        OrElse (Me._unit Is Nothing)))) = true) Then
                Return Nothing
            Else
                ' The array order is ClassCode, Code, Name, Unit, so two entities share a key only
                ' when all four values match position by position; swapping the order would change
                ' every key built here.
                Return EntityKey.Create(New Object() {Me._classCode, Me._code, Me._name, Me._unit})
            End If
        End Function
    End Class
End Namespace
