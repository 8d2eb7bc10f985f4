' Defines three Entity Framework entity classes that an object context fills from the
' TCMBudgetModel conceptual model: a budget letter with its quantities and price, a
' price-and-hours row per cost class code, and a component cost item. Each class keeps its data in
' private backing fields. These fields are reached only through properties whose setters wrap the
' assignment between ReportPropertyChanging and ReportPropertyChanged, in that order, so the
' context's change tracker sees each write. Setters of key properties skip the whole sequence when
' the value is unchanged, while non-key setters report even a same-value write. Each class has a
' shared Create method that builds a detached instance by setting only the non-nullable members,
' and in all three classes those are exactly the key properties.
Imports System.Data.Objects
Imports System.Data.Objects.DataClasses
Imports System.Runtime.Serialization

Namespace TCMBudgetModel

    ''' <summary>
    ''' The entity key is the composite of the five properties marked EntityKeyProperty True:
    ''' Projekti_ID, Letter_ID, Code, QuantityLocked and UserName. Two rows that differ in any one
    ''' of these are separate entities to the context. IsReference on the data contract makes the
    ''' serializer write each instance once and refer back to it, so shared references in an object
    ''' graph survive a round trip.
    ''' </summary>
    <Serializable(), _
     EdmEntityTypeAttribute(NamespaceName:="TCMBudgetModel", Name:="QBudgetLetter"), _
     DataContractAttribute(IsReference:=True)> _
    Public Class QBudgetLetter
        Inherits EntityObject

        ''' <summary>
        ''' The only nullable integer on this class; the factory never sets it, so it stays Nothing
        ''' until assigned or loaded.
        ''' </summary>
        Private _ProjektiLitteraNimikkeisto_ID As Nullable(Of Integer)

        Private _Projekti_ID As Integer

        Private _Letter_ID As Integer

        Private _Code As String

        Private _Name As String

        Private _Unit As String

        Private _ComponentQuantity As Nullable(Of Double)

        Private _ResourceQuantity As Nullable(Of Double)

        Private _LetterQuantity As Nullable(Of Double)

        ''' <summary>
        ''' Integer key part that starts at 0 on a new instance, like the other integer fields.
        ''' </summary>
        Private _QuantityLocked As Integer

        Private _KuaTotalPrice As Nullable(Of Double)

        Private _UserName As String

        Private _CreateTime As Nullable(Of Date)

        Private _Muistio As String

        ''' <summary>
        ''' Assigns the five key values through their property setters, so each one passes the same
        ''' checks as a later write. The new object's fields start at Nothing or 0, so an argument
        ''' equal to that default skips its setter. For example, codeValue Nothing leaves Code as
        ''' Nothing without the non-null check in SetValidValue ever running, and letterIdValue 0
        ''' leaves Letter_ID at 0 with no change notification.
        ''' </summary>
        Public Shared Function CreateQBudgetLetter(ByVal projektiIdValue As Integer, ByVal letterIdValue As Integer, ByVal codeValue As String, ByVal quantityLockedValue As Integer, ByVal userNameValue As String) As QBudgetLetter
            Return New QBudgetLetter() With {.Projekti_ID = projektiIdValue, .Letter_ID = letterIdValue, .Code = codeValue, .QuantityLocked = quantityLockedValue, .UserName = userNameValue}
        End Function

        <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=True), _
         DataMemberAttribute()> _
        Public Property ProjektiLitteraNimikkeisto_ID() As Nullable(Of Integer)
            Get
                Return Me._ProjektiLitteraNimikkeisto_ID
            End Get
            Set(ByVal value As Nullable(Of Integer))
                ' A non-key setter has no equality guard, so writing the value already stored
                ' still raises both change notifications.
                Me.ReportPropertyChanging("ProjektiLitteraNimikkeisto_ID")
                ' For a Nullable(Of Integer), SetValidValue passes the value through, Nothing
                ' included, because the model marks this column nullable.
                Me._ProjektiLitteraNimikkeisto_ID = StructuralObject.SetValidValue(value, "ProjektiLitteraNimikkeisto_ID")
                Me.ReportPropertyChanged("ProjektiLitteraNimikkeisto_ID")
            End Set
        End Property

        <EdmScalarPropertyAttribute(EntityKeyProperty:=True, IsNullable:=False), _
         DataMemberAttribute()> _
        Public Property Projekti_ID() As Integer
            Get
                Return Me._Projekti_ID
            End Get
            Set(ByVal value As Integer)
                ' The inequality guard means re-assigning the same key value raises nothing. On an
                ' entity already tracked by a context, reporting a change to a key property makes
                ' Entity Framework throw InvalidOperationException, so a real key change has to be
                ' made while the object is detached.
                If (Me._Projekti_ID <> value) Then
                    Me.ReportPropertyChanging("Projekti_ID")
                    ' For a plain Integer, SetValidValue returns the value unchanged; the call
                    ' keeps the setter shape uniform with the string and nullable overloads.
                    Me._Projekti_ID = StructuralObject.SetValidValue(value, "Projekti_ID")
                    Me.ReportPropertyChanged("Projekti_ID")
                End If
            End Set
        End Property

        ''' <summary>
        ''' Second part of the composite key; it follows the same guarded rules as Projekti_ID.
        ''' </summary>
        <EdmScalarPropertyAttribute(EntityKeyProperty:=True, IsNullable:=False), _
         DataMemberAttribute()> _
        Public Property Letter_ID() As Integer
            Get
                Return Me._Letter_ID
            End Get
            Set(ByVal value As Integer)
                If (Me._Letter_ID <> value) Then
                    Me.ReportPropertyChanging("Letter_ID")
                    Me._Letter_ID = StructuralObject.SetValidValue(value, "Letter_ID")
                    Me.ReportPropertyChanged("Letter_ID")
                End If
            End Set
        End Property

        <EdmScalarPropertyAttribute(EntityKeyProperty:=True, IsNullable:=False), _
         DataMemberAttribute()> _
        Public Property Code() As String
            Get
                Return Me._Code
            End Get
            Set(ByVal value As String)
                ' VB's string <> treats Nothing and "" as equal. Assigning "" while Code is
                ' Nothing, or the reverse, therefore skips the setter, and the field keeps its old
                ' representation.
                If (Me._Code <> value) Then
                    Me.ReportPropertyChanging("Code")
                    ' The False argument marks Code as non-nullable. SetValidValue then throws a
                    ' ConstraintException for Nothing, after ReportPropertyChanging has already
                    ' been raised and before the field is written.
                    Me._Code = StructuralObject.SetValidValue(value, False, "Code")
                    Me.ReportPropertyChanged("Code")
                End If
            End Set
        End Property

        <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=True), _
         DataMemberAttribute()> _
        Public Property Name() As String
            Get
                Return Me._Name
            End Get
            Set(ByVal value As String)
                Me.ReportPropertyChanging("Name")
                ' The True argument lets Name be cleared to Nothing without an exception.
                Me._Name = StructuralObject.SetValidValue(value, True, "Name")
                Me.ReportPropertyChanged("Name")
            End Set
        End Property

        <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=True), _
         DataMemberAttribute()> _
        Public Property Unit() As String
            Get
                Return Me._Unit
            End Get
            Set(ByVal value As String)
                Me.ReportPropertyChanging("Unit")
                Me._Unit = StructuralObject.SetValidValue(value, True, "Unit")
                Me.ReportPropertyChanged("Unit")
            End Set
        End Property

        ''' <summary>
        ''' ComponentQuantity, ResourceQuantity and LetterQuantity are stored side by side. Nothing
        ''' in this class derives one from another, so any relation between them must be kept by the
        ''' code or query that fills them.
        ''' </summary>
        <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=True), _
         DataMemberAttribute()> _
        Public Property ComponentQuantity() As Nullable(Of Double)
            Get
                Return Me._ComponentQuantity
            End Get
            Set(ByVal value As Nullable(Of Double))
                Me.ReportPropertyChanging("ComponentQuantity")
                Me._ComponentQuantity = StructuralObject.SetValidValue(value, "ComponentQuantity")
                Me.ReportPropertyChanged("ComponentQuantity")
            End Set
        End Property

        <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=True), _
         DataMemberAttribute()> _
        Public Property ResourceQuantity() As Nullable(Of Double)
            Get
                Return Me._ResourceQuantity
            End Get
            Set(ByVal value As Nullable(Of Double))
                Me.ReportPropertyChanging("ResourceQuantity")
                Me._ResourceQuantity = StructuralObject.SetValidValue(value, "ResourceQuantity")
                Me.ReportPropertyChanged("ResourceQuantity")
            End Set
        End Property

        <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=True), _
         DataMemberAttribute()> _
        Public Property LetterQuantity() As Nullable(Of Double)
            Get
                Return Me._LetterQuantity
            End Get
            Set(ByVal value As Nullable(Of Double))
                Me.ReportPropertyChanging("LetterQuantity")
                Me._LetterQuantity = StructuralObject.SetValidValue(value, "LetterQuantity")
                Me.ReportPropertyChanged("LetterQuantity")
            End Set
        End Property

        ''' <summary>
        ''' Although QuantityLocked is an Integer value, it is part of the entity key. Changing it
        ''' on a tracked entity is therefore a key change, and any identity lookup must supply it
        ''' together with the other four key values.
        ''' </summary>
        <EdmScalarPropertyAttribute(EntityKeyProperty:=True, IsNullable:=False), _
         DataMemberAttribute()> _
        Public Property QuantityLocked() As Integer
            Get
                Return Me._QuantityLocked
            End Get
            Set(ByVal value As Integer)
                If (Me._QuantityLocked <> value) Then
                    Me.ReportPropertyChanging("QuantityLocked")
                    Me._QuantityLocked = StructuralObject.SetValidValue(value, "QuantityLocked")
                    Me.ReportPropertyChanged("QuantityLocked")
                End If
            End Set
        End Property

        ''' <summary>
        ''' Nothing stays distinct from 0 here, so code that sums prices has to check HasValue
        ''' instead of relying on a zero default.
        ''' </summary>
        <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=True), _
         DataMemberAttribute()> _
        Public Property KuaTotalPrice() As Nullable(Of Double)
            Get
                Return Me._KuaTotalPrice
            End Get
            Set(ByVal value As Nullable(Of Double))
                Me.ReportPropertyChanging("KuaTotalPrice")
                Me._KuaTotalPrice = StructuralObject.SetValidValue(value, "KuaTotalPrice")
                Me.ReportPropertyChanged("KuaTotalPrice")
            End Set
        End Property

        ''' <summary>
        ''' UserName is a key part, so the same project, letter and code stored under two user names
        ''' are two entities. Like Code, it rejects Nothing through SetValidValue with False.
        ''' </summary>
        <EdmScalarPropertyAttribute(EntityKeyProperty:=True, IsNullable:=False), _
         DataMemberAttribute()> _
        Public Property UserName() As String
            Get
                Return Me._UserName
            End Get
            Set(ByVal value As String)
                If (Me._UserName <> value) Then
                    Me.ReportPropertyChanging("UserName")
                    Me._UserName = StructuralObject.SetValidValue(value, False, "UserName")
                    Me.ReportPropertyChanged("UserName")
                End If
            End Set
        End Property

        ''' <summary>
        ''' The factory does not set this value, so a new instance keeps Nothing until it is
        ''' assigned or loaded from the store.
        ''' </summary>
        <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=True), _
         DataMemberAttribute()> _
        Public Property CreateTime() As Nullable(Of Date)
            Get
                Return Me._CreateTime
            End Get
            Set(ByVal value As Nullable(Of Date))
                Me.ReportPropertyChanging("CreateTime")
                Me._CreateTime = StructuralObject.SetValidValue(value, "CreateTime")
                Me.ReportPropertyChanged("CreateTime")
            End Set
        End Property

        ''' <summary>
        ''' Free nullable text; every write is reported, even a repeat of the current value.
        ''' </summary>
        <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=True), _
         DataMemberAttribute()> _
        Public Property Muistio() As String
            Get
                Return Me._Muistio
            End Get
            Set(ByVal value As String)
                Me.ReportPropertyChanging("Muistio")
                Me._Muistio = StructuralObject.SetValidValue(value, True, "Muistio")
                Me.ReportPropertyChanged("Muistio")
            End Set
        End Property
    End Class

    ''' <summary>
    ''' The entity key is the triple ProjektiLitteraNimikkeisto_ID, Code and CostClassCode, so a
    ''' single Code can carry one row per cost class code. Unlike QBudgetLetter,
    ''' ProjektiLitteraNimikkeisto_ID here is a non-nullable Integer and part of the key.
    ''' </summary>
    <Serializable(), _
     EdmEntityTypeAttribute(NamespaceName:="TCMBudgetModel", Name:="QBudgetLetterByCostClass"), _
     DataContractAttribute(IsReference:=True)> _
    Public Class QBudgetLetterByCostClass
        Inherits EntityObject

        ''' <summary>
        ''' Non-nullable here, in contrast to the Nullable(Of Integer) field of the same name on
        ''' QBudgetLetter.
        ''' </summary>
        Private _ProjektiLitteraNimikkeisto_ID As Integer

        Private _Code As String

        Private _CostClassCode As String

        Private _KuaTotalPrice As Nullable(Of Double)

        Private _KuaTotalHours As Nullable(Of Double)

        ''' <summary>
        ''' Sets the three key values, leaving KuaTotalPrice and KuaTotalHours as Nothing. A 0 or
        ''' Nothing argument hits the same default-value skip as in CreateQBudgetLetter.
        ''' </summary>
        Public Shared Function CreateQBudgetLetterByCostClass(ByVal projektiLitteraNimikkeistoIdValue As Integer, ByVal codeValue As String, ByVal costClassCodeValue As String) As QBudgetLetterByCostClass
            Return New QBudgetLetterByCostClass() With {.ProjektiLitteraNimikkeisto_ID = projektiLitteraNimikkeistoIdValue, .Code = codeValue, .CostClassCode = costClassCodeValue}
        End Function

        <EdmScalarPropertyAttribute(EntityKeyProperty:=True, IsNullable:=False), _
         DataMemberAttribute()> _
        Public Property ProjektiLitteraNimikkeisto_ID() As Integer
            Get
                Return Me._ProjektiLitteraNimikkeisto_ID
            End Get
            Set(ByVal value As Integer)
                ' Guarded like the other key setters, so assigning the current value raises no
                ' notification on either side.
                If (Me._ProjektiLitteraNimikkeisto_ID <> value) Then
                    Me.ReportPropertyChanging("ProjektiLitteraNimikkeisto_ID")
                    Me._ProjektiLitteraNimikkeisto_ID = StructuralObject.SetValidValue(value, "ProjektiLitteraNimikkeisto_ID")
                    Me.ReportPropertyChanged("ProjektiLitteraNimikkeisto_ID")
                End If
            End Set
        End Property

        <EdmScalarPropertyAttribute(EntityKeyProperty:=True, IsNullable:=False), _
         DataMemberAttribute()> _
        Public Property Code() As String
            Get
                Return Me._Code
            End Get
            Set(ByVal value As String)
                ' Nothing and "" compare equal here as well, so switching between them does not
                ' reach SetValidValue.
                If (Me._Code <> value) Then
                    Me.ReportPropertyChanging("Code")
                    Me._Code = StructuralObject.SetValidValue(value, False, "Code")
                    Me.ReportPropertyChanged("Code")
                End If
            End Set
        End Property

        <EdmScalarPropertyAttribute(EntityKeyProperty:=True, IsNullable:=False), _
         DataMemberAttribute()> _
        Public Property CostClassCode() As String
            Get
                Return Me._CostClassCode
            End Get
            Set(ByVal value As String)
                ' CostClassCode rejects Nothing through SetValidValue with False, but only when
                ' the new value differs from the stored one.
                If (Me._CostClassCode <> value) Then
                    Me.ReportPropertyChanging("CostClassCode")
                    Me._CostClassCode = StructuralObject.SetValidValue(value, False, "CostClassCode")
                    Me.ReportPropertyChanged("CostClassCode")
                End If
            End Set
        End Property

        ''' <summary>
        ''' Price and hours are independent nullable values; neither is computed from the other
        ''' inside this class.
        ''' </summary>
        <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=True), _
         DataMemberAttribute()> _
        Public Property KuaTotalPrice() As Nullable(Of Double)
            Get
                Return Me._KuaTotalPrice
            End Get
            Set(ByVal value As Nullable(Of Double))
                Me.ReportPropertyChanging("KuaTotalPrice")
                Me._KuaTotalPrice = StructuralObject.SetValidValue(value, "KuaTotalPrice")
                Me.ReportPropertyChanged("KuaTotalPrice")
            End Set
        End Property

        ''' <summary>
        ''' Each write is reported unconditionally, as with every non-key setter in this file.
        ''' </summary>
        <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=True), _
         DataMemberAttribute()> _
        Public Property KuaTotalHours() As Nullable(Of Double)
            Get
                Return Me._KuaTotalHours
            End Get
            Set(ByVal value As Nullable(Of Double))
                Me.ReportPropertyChanging("KuaTotalHours")
                Me._KuaTotalHours = StructuralObject.SetValidValue(value, "KuaTotalHours")
                Me.ReportPropertyChanged("KuaTotalHours")
            End Set
        End Property
    End Class

    ''' <summary>
    ''' The entity key spans seven properties: the Guid LetterConnect_ID plus Component_ID,
    ''' CalculationCode, SumQuantity, UserName, LetterCode and ProjektiLitteraNimikkeisto_ID. A
    ''' lookup or attach must supply all seven for the context to match an existing instance.
    ''' </summary>
    <Serializable(), _
     EdmEntityTypeAttribute(NamespaceName:="TCMBudgetModel", Name:="QComponentCostItem"), _
     DataContractAttribute(IsReference:=True)> _
    Public Class QComponentCostItem
        Inherits EntityObject

        ''' <summary>
        ''' The field starts as Guid.Empty on a new instance.
        ''' </summary>
        Private _LetterConnect_ID As Global.System.Guid

        Private _Component_ID As Integer

        Private _CalculationCode As String

        Private _Code As String

        Private _Name As String

        Private _Quantity As Nullable(Of Double)

        Private _Unit As String

        ''' <summary>
        ''' Short key field, limited to the range -32768 to 32767.
        ''' </summary>
        Private _SumQuantity As Short

        Private _BuildingElement As String

        Private _SpaceCode As String

        Private _LocationCode As String

        Private _UserName As String

        Private _CreateTime As Nullable(Of Date)

        Private _LetterCode As String

        Private _ProjektiLitteraNimikkeisto_ID As Integer

        ''' <summary>
        ''' TotalSum and TotalSumWithoutSocExp are both nullable and are set only through their
        ''' properties, never by the factory.
        ''' </summary>
        Private _TotalSum As Nullable(Of Double)

        Private _TotalSumWithoutSocExp As Nullable(Of Double)

        ''' <summary>
        ''' Takes exactly the seven key values. The Guid field starts as Guid.Empty, so passing
        ''' Guid.Empty skips the LetterConnect_ID setter and the key keeps that value. A caller that
        ''' needs a distinct key has to pass a generated Guid, for example from Guid.NewGuid().
        ''' </summary>
        Public Shared Function CreateQComponentCostItem(ByVal letterConnectIdValue As Global.System.Guid, ByVal componentIdValue As Integer, ByVal calculationCodeValue As String, ByVal sumQuantityValue As Short, ByVal userNameValue As String, ByVal letterCodeValue As String, ByVal projektiLitteraNimikkeistoIdValue As Integer) As QComponentCostItem
            Return New QComponentCostItem() With {.LetterConnect_ID = letterConnectIdValue, .Component_ID = componentIdValue, .CalculationCode = calculationCodeValue, .SumQuantity = sumQuantityValue, .UserName = userNameValue, .LetterCode = letterCodeValue, .ProjektiLitteraNimikkeisto_ID = projektiLitteraNimikkeistoIdValue}
        End Function

        <EdmScalarPropertyAttribute(EntityKeyProperty:=True, IsNullable:=False), _
         DataMemberAttribute()> _
        Public Property LetterConnect_ID() As Global.System.Guid
            Get
                Return Me._LetterConnect_ID
            End Get
            Set(ByVal value As Global.System.Guid)
                ' Guids compare by value, so assigning an equal Guid raises no notification.
                If (Me._LetterConnect_ID <> value) Then
                    Me.ReportPropertyChanging("LetterConnect_ID")
                    Me._LetterConnect_ID = StructuralObject.SetValidValue(value, "LetterConnect_ID")
                    Me.ReportPropertyChanged("LetterConnect_ID")
                End If
            End Set
        End Property

        <EdmScalarPropertyAttribute(EntityKeyProperty:=True, IsNullable:=False), _
         DataMemberAttribute()> _
        Public Property Component_ID() As Integer
            Get
                Return Me._Component_ID
            End Get
            Set(ByVal value As Integer)
                If (Me._Component_ID <> value) Then
                    Me.ReportPropertyChanging("Component_ID")
                    Me._Component_ID = StructuralObject.SetValidValue(value, "Component_ID")
                    Me.ReportPropertyChanged("Component_ID")
                End If
            End Set
        End Property

        ''' <summary>
        ''' CalculationCode is a non-nullable key string, so SetValidValue with False throws for
        ''' Nothing once the guard lets the write through.
        ''' </summary>
        <EdmScalarPropertyAttribute(EntityKeyProperty:=True, IsNullable:=False), _
         DataMemberAttribute()> _
        Public Property CalculationCode() As String
            Get
                Return Me._CalculationCode
            End Get
            Set(ByVal value As String)
                If (Me._CalculationCode <> value) Then
                    Me.ReportPropertyChanging("CalculationCode")
                    Me._CalculationCode = StructuralObject.SetValidValue(value, False, "CalculationCode")
                    Me.ReportPropertyChanged("CalculationCode")
                End If
            End Set
        End Property

        ''' <summary>
        ''' In this class Code is neither a key nor required, unlike Code on the other two entities,
        ''' so it can be cleared to Nothing.
        ''' </summary>
        <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=True), _
         DataMemberAttribute()> _
        Public Property Code() As String
            Get
                Return Me._Code
            End Get
            Set(ByVal value As String)
                Me.ReportPropertyChanging("Code")
                Me._Code = StructuralObject.SetValidValue(value, True, "Code")
                Me.ReportPropertyChanged("Code")
            End Set
        End Property

        <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=True), _
         DataMemberAttribute()> _
        Public Property Name() As String
            Get
                Return Me._Name
            End Get
            Set(ByVal value As String)
                Me.ReportPropertyChanging("Name")
                Me._Name = StructuralObject.SetValidValue(value, True, "Name")
                Me.ReportPropertyChanged("Name")
            End Set
        End Property

        ''' <summary>
        ''' A nullable quantity whose Nothing stays distinct from 0; nothing in this class ties it
        ''' to SumQuantity or the totals.
        ''' </summary>
        <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=True), _
         DataMemberAttribute()> _
        Public Property Quantity() As Nullable(Of Double)
            Get
                Return Me._Quantity
            End Get
            Set(ByVal value As Nullable(Of Double))
                Me.ReportPropertyChanging("Quantity")
                Me._Quantity = StructuralObject.SetValidValue(value, "Quantity")
                Me.ReportPropertyChanged("Quantity")
            End Set
        End Property

        <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=True), _
         DataMemberAttribute()> _
        Public Property Unit() As String
            Get
                Return Me._Unit
            End Get
            Set(ByVal value As String)
                Me.ReportPropertyChanging("Unit")
                Me._Unit = StructuralObject.SetValidValue(value, True, "Unit")
                Me.ReportPropertyChanged("Unit")
            End Set
        End Property

        ''' <summary>
        ''' SumQuantity is a Short key part. Assigning a wider integer needs a narrowing conversion
        ''' that VB checks by default: CShort(40000) throws OverflowException before the setter
        ''' runs.
        ''' </summary>
        <EdmScalarPropertyAttribute(EntityKeyProperty:=True, IsNullable:=False), _
         DataMemberAttribute()> _
        Public Property SumQuantity() As Short
            Get
                Return Me._SumQuantity
            End Get
            Set(ByVal value As Short)
                If (Me._SumQuantity <> value) Then
                    Me.ReportPropertyChanging("SumQuantity")
                    Me._SumQuantity = StructuralObject.SetValidValue(value, "SumQuantity")
                    Me.ReportPropertyChanged("SumQuantity")
                End If
            End Set
        End Property

        ''' <summary>
        ''' BuildingElement, SpaceCode and LocationCode are optional classification strings, each
        ''' nullable and reported on every write.
        ''' </summary>
        <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=True), _
         DataMemberAttribute()> _
        Public Property BuildingElement() As String
            Get
                Return Me._BuildingElement
            End Get
            Set(ByVal value As String)
                Me.ReportPropertyChanging("BuildingElement")
                Me._BuildingElement = StructuralObject.SetValidValue(value, True, "BuildingElement")
                Me.ReportPropertyChanged("BuildingElement")
            End Set
        End Property

        <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=True), _
         DataMemberAttribute()> _
        Public Property SpaceCode() As String
            Get
                Return Me._SpaceCode
            End Get
            Set(ByVal value As String)
                Me.ReportPropertyChanging("SpaceCode")
                Me._SpaceCode = StructuralObject.SetValidValue(value, True, "SpaceCode")
                Me.ReportPropertyChanged("SpaceCode")
            End Set
        End Property

        <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=True), _
         DataMemberAttribute()> _
        Public Property LocationCode() As String
            Get
                Return Me._LocationCode
            End Get
            Set(ByVal value As String)
                Me.ReportPropertyChanging("LocationCode")
                Me._LocationCode = StructuralObject.SetValidValue(value, True, "LocationCode")
                Me.ReportPropertyChanged("LocationCode")
            End Set
        End Property

        ''' <summary>
        ''' Non-nullable key string; as elsewhere, "" and Nothing count as equal in the guard.
        ''' </summary>
        <EdmScalarPropertyAttribute(EntityKeyProperty:=True, IsNullable:=False), _
         DataMemberAttribute()> _
        Public Property UserName() As String
            Get
                Return Me._UserName
            End Get
            Set(ByVal value As String)
                If (Me._UserName <> value) Then
                    Me.ReportPropertyChanging("UserName")
                    Me._UserName = StructuralObject.SetValidValue(value, False, "UserName")
                    Me.ReportPropertyChanged("UserName")
                End If
            End Set
        End Property

        ''' <summary>
        ''' Left Nothing by the factory; it gets a value only when assigned or loaded.
        ''' </summary>
        <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=True), _
         DataMemberAttribute()> _
        Public Property CreateTime() As Nullable(Of Date)
            Get
                Return Me._CreateTime
            End Get
            Set(ByVal value As Nullable(Of Date))
                Me.ReportPropertyChanging("CreateTime")
                Me._CreateTime = StructuralObject.SetValidValue(value, "CreateTime")
                Me.ReportPropertyChanged("CreateTime")
            End Set
        End Property

        ''' <summary>
        ''' LetterCode is a required key string, separate from the nullable Code property above.
        ''' </summary>
        <EdmScalarPropertyAttribute(EntityKeyProperty:=True, IsNullable:=False), _
         DataMemberAttribute()> _
        Public Property LetterCode() As String
            Get
                Return Me._LetterCode
            End Get
            Set(ByVal value As String)
                If (Me._LetterCode <> value) Then
                    Me.ReportPropertyChanging("LetterCode")
                    Me._LetterCode = StructuralObject.SetValidValue(value, False, "LetterCode")
                    Me.ReportPropertyChanged("LetterCode")
                End If
            End Set
        End Property

        ''' <summary>
        ''' Key integer that the factory sets from projektiLitteraNimikkeistoIdValue; a value of 0
        ''' leaves the default untouched and unreported.
        ''' </summary>
        <EdmScalarPropertyAttribute(EntityKeyProperty:=True, IsNullable:=False), _
         DataMemberAttribute()> _
        Public Property ProjektiLitteraNimikkeisto_ID() As Integer
            Get
                Return Me._ProjektiLitteraNimikkeisto_ID
            End Get
            Set(ByVal value As Integer)
                If (Me._ProjektiLitteraNimikkeisto_ID <> value) Then
                    Me.ReportPropertyChanging("ProjektiLitteraNimikkeisto_ID")
                    Me._ProjektiLitteraNimikkeisto_ID = StructuralObject.SetValidValue(value, "ProjektiLitteraNimikkeisto_ID")
                    Me.ReportPropertyChanged("ProjektiLitteraNimikkeisto_ID")
                End If
            End Set
        End Property

        ''' <summary>
        ''' The two totals are stored independently; this class does not derive either of them from
        ''' Quantity or from the other.
        ''' </summary>
        <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=True), _
         DataMemberAttribute()> _
        Public Property TotalSum() As Nullable(Of Double)
            Get
                Return Me._TotalSum
            End Get
            Set(ByVal value As Nullable(Of Double))
                Me.ReportPropertyChanging("TotalSum")
                Me._TotalSum = StructuralObject.SetValidValue(value, "TotalSum")
                Me.ReportPropertyChanged("TotalSum")
            End Set
        End Property

        ''' <summary>
        ''' Nullable like TotalSum, with its change reported unconditionally on each assignment.
        ''' </summary>
        <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=True), _
         DataMemberAttribute()> _
        Public Property TotalSumWithoutSocExp() As Nullable(Of Double)
            Get
                Return Me._TotalSumWithoutSocExp
            End Get
            Set(ByVal value As Nullable(Of Double))
                Me.ReportPropertyChanging("TotalSumWithoutSocExp")
                Me._TotalSumWithoutSocExp = StructuralObject.SetValidValue(value, "TotalSumWithoutSocExp")
                Me.ReportPropertyChanged("TotalSumWithoutSocExp")
            End Set
        End Property
    End Class

End Namespace
