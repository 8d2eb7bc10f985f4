' Defines the QResourceCostItem entity for the Entity Framework object layer of the TCMBudgetModel
' conceptual model, serialisable through WCF data contracts. Its key combines six members: a Guid,
' three strings, a Short and an Integer. The shared factory sets exactly those six members. Each
' setter runs the same sequence of hook, notification, validation and storage, notification, and
' hook; key setters skip the sequence when the value is unchanged, and non-key setters never do.
' All remaining members are nullable descriptive or numeric values that stay empty until assigned.
Imports System.Data.Objects.DataClasses

Namespace TCMBudgetModel
''' <summary>
''' No Metadata Documentation available.
''' </summary>
<Global.System.Serializable(),
 Global.System.Data.Objects.DataClasses.EdmEntityTypeAttribute(NamespaceName:="TCMBudgetModel", Name:="QResourceCostItem"),
 Global.System.Runtime.Serialization.DataContractAttribute(IsReference:=True)>
Partial Public Class QResourceCostItem
    Inherits Global.System.Data.Objects.DataClasses.EntityObject

#Region "Factory Method"

    ''' <summary>
    ''' Create a new QResourceCostItem object.
    ''' </summary>
    ''' <param name="letterConnect_ID">Initial value of the LetterConnect_ID property.</param>
    ''' <param name="calculationCode">Initial value of the CalculationCode property.</param>
    ''' <param name="sumQuantity">Initial value of the SumQuantity property.</param>
    ''' <param name="userName">Initial value of the UserName property.</param>
    ''' <param name="letterCode">Initial value of the LetterCode property.</param>
    ''' <param name="projektiLitteraNimikkeisto_ID">Initial value of the ProjektiLitteraNimikkeisto_ID property.</param>
    Public Shared Function CreateQResourceCostItem(letterConnect_ID As Global.System.Guid, calculationCode As String, sumQuantity As Short, userName As String, letterCode As String, projektiLitteraNimikkeisto_ID As Integer) As QResourceCostItem
        ' Returns a detached object whose only populated members are the six key properties, while
        ' every other property holds Nothing. Because the factory goes through the key setters,
        ' the same equality skip and non-null string checks apply as for later assignments.
        Dim newItem As New QResourceCostItem()
        ' Guid.Empty equals the field's default, so passing it skips the setter body and raises no
        ' notifications. Any other Guid is validated and stored.
        newItem.LetterConnect_ID = letterConnect_ID
        newItem.CalculationCode = calculationCode
        ' SumQuantity is a Short key member, limited to the range -32768 to 32767. A value of 0
        ' matches the default, so assigning it is skipped.
        newItem.SumQuantity = sumQuantity
        newItem.UserName = userName
        newItem.LetterCode = letterCode
        ' Here ProjektiLitteraNimikkeisto_ID is a non-nullable Integer key, whereas
        ' QProcurementLetter maps a property of the same name as a nullable non-key Integer. A
        ' value taken from a letter must therefore hold a value before it is passed in.
        newItem.ProjektiLitteraNimikkeisto_ID = projektiLitteraNimikkeisto_ID
        Return newItem
    End Function

#End Region

#Region "Primitive Properties"

    ''' <summary>
    ''' No Metadata Documentation available.
    ''' </summary>
    <Global.System.Data.Objects.DataClasses.EdmScalarPropertyAttribute(EntityKeyProperty:=True, IsNullable:=False),
     Global.System.Runtime.Serialization.DataMemberAttribute()>
    Public Property LetterConnect_ID() As Global.System.Guid
        Get
            Return _LetterConnect_ID
        End Get
        Set
            ' Guids compare by value, so assigning a Guid equal to the stored one is a no-op even
            ' when it comes from a different variable.
            If (_LetterConnect_ID <> Value) Then
                OnLetterConnect_IDChanging(Value)
                ' Entity Framework rejects changes to key members of an entity that a context
                ' already tracks, and the rejection happens at this call. The guard above keeps
                ' equal reassignments from reaching it.
                ReportPropertyChanging("LetterConnect_ID")
                ' A Guid has no null form, so SetValidValue returns it unchanged; any Guid,
                ' including Guid.Empty, is accepted.
                _LetterConnect_ID = StructuralObject.SetValidValue(Value, "LetterConnect_ID")
                ReportPropertyChanged("LetterConnect_ID")
                OnLetterConnect_IDChanged()
            End If
        End Set
    End Property
    ''' <summary>
    ''' The field holds Guid.Empty until the factory or the setter assigns a key.
    ''' </summary>
    Private _LetterConnect_ID As Global.System.Guid
    Partial Private Sub OnLetterConnect_IDChanging(value As Global.System.Guid)
    End Sub
    Partial Private Sub OnLetterConnect_IDChanged()
    End Sub

    ''' <summary>
    ''' No Metadata Documentation available.
    ''' </summary>
    <Global.System.Data.Objects.DataClasses.EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=True),
     Global.System.Runtime.Serialization.DataMemberAttribute()>
    Public Property Resource_ID() As Global.System.Nullable(Of Integer)
        Get
            Return _Resource_ID
        End Get
        Set
            ' Resource_ID is a nullable Integer with no equality check, so assigning Nothing twice
            ' still produces two full notification pairs.
            OnResource_IDChanging(Value)
            ReportPropertyChanging("Resource_ID")
            _Resource_ID = StructuralObject.SetValidValue(Value, "Resource_ID")
            ReportPropertyChanged("Resource_ID")
            OnResource_IDChanged()
        End Set
    End Property
    Private _Resource_ID As Global.System.Nullable(Of Integer)
    Partial Private Sub OnResource_IDChanging(value As Global.System.Nullable(Of Integer))
    End Sub
    Partial Private Sub OnResource_IDChanged()
    End Sub

    ''' <summary>
    ''' No Metadata Documentation available.
    ''' </summary>
    <Global.System.Data.Objects.DataClasses.EdmScalarPropertyAttribute(EntityKeyProperty:=True, IsNullable:=False),
     Global.System.Runtime.Serialization.DataMemberAttribute()>
    Public Property CalculationCode() As String
        Get
            Return _CalculationCode
        End Get
        Set
            ' VB string comparison treats Nothing and "" as equal, so switching between them is
            ' ignored. Only other differences reach the validation below.
            If (_CalculationCode <> Value) Then
                OnCalculationCodeChanging(Value)
                ReportPropertyChanging("CalculationCode")
                ' Passing False rejects Nothing. After "C1" is stored, assigning Nothing passes
                ' the comparison, and SetValidValue then throws a ConstraintException, leaving
                ' "C1" in place.
                _CalculationCode = StructuralObject.SetValidValue(Value, False, "CalculationCode")
                ReportPropertyChanged("CalculationCode")
                OnCalculationCodeChanged()
            End If
        End Set
    End Property
    Private _CalculationCode As String
    Partial Private Sub OnCalculationCodeChanging(value As String)
    End Sub
    Partial Private Sub OnCalculationCodeChanged()
    End Sub

    ''' <summary>
    ''' No Metadata Documentation available.
    ''' </summary>
    <Global.System.Data.Objects.DataClasses.EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=True),
     Global.System.Runtime.Serialization.DataMemberAttribute()>
    Public Property ResourceClass() As String
        Get
            Return _ResourceClass
        End Get
        Set
            OnResourceClassChanging(Value)
            ReportPropertyChanging("ResourceClass")
            ' Passing True allows Nothing. ResourceClass, ResourceGroup and ResourceNumber are
            ' independent strings, and no format check applies to any of them here.
            _ResourceClass = StructuralObject.SetValidValue(Value, True, "ResourceClass")
            ReportPropertyChanged("ResourceClass")
            OnResourceClassChanged()
        End Set
    End Property
    Private _ResourceClass As String
    Partial Private Sub OnResourceClassChanging(value As String)
    End Sub
    Partial Private Sub OnResourceClassChanged()
    End Sub

    ''' <summary>
    ''' No Metadata Documentation available.
    ''' </summary>
    <Global.System.Data.Objects.DataClasses.EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=True),
     Global.System.Runtime.Serialization.DataMemberAttribute()>
    Public Property ResourceGroup() As String
        Get
            Return _ResourceGroup
        End Get
        Set
            OnResourceGroupChanging(Value)
            ReportPropertyChanging("ResourceGroup")
            _ResourceGroup = StructuralObject.SetValidValue(Value, True, "ResourceGroup")
            ReportPropertyChanged("ResourceGroup")
            OnResourceGroupChanged()
        End Set
    End Property
    Private _ResourceGroup As String
    Partial Private Sub OnResourceGroupChanging(value As String)
    End Sub
    Partial Private Sub OnResourceGroupChanged()
    End Sub

    ''' <summary>
    ''' No Metadata Documentation available.
    ''' </summary>
    <Global.System.Data.Objects.DataClasses.EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=True),
     Global.System.Runtime.Serialization.DataMemberAttribute()>
    Public Property ResourceNumber() As String
        Get
            Return _ResourceNumber
        End Get
        Set
            OnResourceNumberChanging(Value)
            ReportPropertyChanging("ResourceNumber")
            ' The value is kept as a string, so input such as "007" keeps its leading zeros; this
            ' class never parses it as a number.
            _ResourceNumber = StructuralObject.SetValidValue(Value, True, "ResourceNumber")
            ReportPropertyChanged("ResourceNumber")
            OnResourceNumberChanged()
        End Set
    End Property
    Private _ResourceNumber As String
    Partial Private Sub OnResourceNumberChanging(value As String)
    End Sub
    Partial Private Sub OnResourceNumberChanged()
    End Sub

    ''' <summary>
    ''' No Metadata Documentation available.
    ''' </summary>
    <Global.System.Data.Objects.DataClasses.EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=True),
     Global.System.Runtime.Serialization.DataMemberAttribute()>
    Public Property Name() As String
        Get
            Return _Name
        End Get
        Set
            OnNameChanging(Value)
            ReportPropertyChanging("Name")
            _Name = StructuralObject.SetValidValue(Value, True, "Name")
            ReportPropertyChanged("Name")
            OnNameChanged()
        End Set
    End Property
    Private _Name As String
    Partial Private Sub OnNameChanging(value As String)
    End Sub
    Partial Private Sub OnNameChanged()
    End Sub

    ''' <summary>
    ''' No Metadata Documentation available.
    ''' </summary>
    <Global.System.Data.Objects.DataClasses.EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=True),
     Global.System.Runtime.Serialization.DataMemberAttribute()>
    Public Property Quantity() As Global.System.Nullable(Of Double)
        Get
            Return _Quantity
        End Get
        Set
            OnQuantityChanging(Value)
            ReportPropertyChanging("Quantity")
            ' Quantity, PricePerUnit and SumQuantity are assigned independently, and this class
            ' computes no product or total from them.
            _Quantity = StructuralObject.SetValidValue(Value, "Quantity")
            ReportPropertyChanged("Quantity")
            OnQuantityChanged()
        End Set
    End Property
    Private _Quantity As Global.System.Nullable(Of Double)
    Partial Private Sub OnQuantityChanging(value As Global.System.Nullable(Of Double))
    End Sub
    Partial Private Sub OnQuantityChanged()
    End Sub

    ''' <summary>
    ''' No Metadata Documentation available.
    ''' </summary>
    <Global.System.Data.Objects.DataClasses.EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=True),
     Global.System.Runtime.Serialization.DataMemberAttribute()>
    Public Property Unit() As String
        Get
            Return _Unit
        End Get
        Set
            OnUnitChanging(Value)
            ReportPropertyChanging("Unit")
            _Unit = StructuralObject.SetValidValue(Value, True, "Unit")
            ReportPropertyChanged("Unit")
            OnUnitChanged()
        End Set
    End Property
    Private _Unit As String
    Partial Private Sub OnUnitChanging(value As String)
    End Sub
    Partial Private Sub OnUnitChanged()
    End Sub

    ''' <summary>
    ''' No Metadata Documentation available.
    ''' </summary>
    <Global.System.Data.Objects.DataClasses.EdmScalarPropertyAttribute(EntityKeyProperty:=True, IsNullable:=False),
     Global.System.Runtime.Serialization.DataMemberAttribute()>
    Public Property SumQuantity() As Short
        Get
            Return _SumQuantity
        End Get
        Set
            ' SumQuantity follows the guarded key sequence. With 12 stored, assigning 12 does
            ' nothing, while assigning 13 runs the full sequence, including Entity Framework's
            ' key-change checks.
            If (_SumQuantity <> Value) Then
                OnSumQuantityChanging(Value)
                ReportPropertyChanging("SumQuantity")
                _SumQuantity = StructuralObject.SetValidValue(Value, "SumQuantity")
                ReportPropertyChanged("SumQuantity")
                OnSumQuantityChanged()
            End If
        End Set
    End Property
    Private _SumQuantity As Short
    Partial Private Sub OnSumQuantityChanging(value As Short)
    End Sub
    Partial Private Sub OnSumQuantityChanged()
    End Sub

    ''' <summary>
    ''' No Metadata Documentation available.
    ''' </summary>
    <Global.System.Data.Objects.DataClasses.EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=True),
     Global.System.Runtime.Serialization.DataMemberAttribute()>
    Public Property PricePerUnit() As Global.System.Nullable(Of Double)
        Get
            Return _PricePerUnit
        End Get
        Set
            OnPricePerUnitChanging(Value)
            ReportPropertyChanging("PricePerUnit")
            ' The price is stored as given. Nothing means no price has been set, which is distinct
            ' from 0.0.
            _PricePerUnit = StructuralObject.SetValidValue(Value, "PricePerUnit")
            ReportPropertyChanged("PricePerUnit")
            OnPricePerUnitChanged()
        End Set
    End Property
    Private _PricePerUnit As Global.System.Nullable(Of Double)
    Partial Private Sub OnPricePerUnitChanging(value As Global.System.Nullable(Of Double))
    End Sub
    Partial Private Sub OnPricePerUnitChanged()
    End Sub

    ''' <summary>
    ''' No Metadata Documentation available.
    ''' </summary>
    <Global.System.Data.Objects.DataClasses.EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=True),
     Global.System.Runtime.Serialization.DataMemberAttribute()>
    Public Property Component() As String
        Get
            Return _Component
        End Get
        Set
            OnComponentChanging(Value)
            ReportPropertyChanging("Component")
            ' Component, BuildingElement, SpaceCode and LocationCode all follow the
            ' nullable-string pattern: each accepts Nothing and any string, and each raises
            ' notifications on every assignment.
            _Component = StructuralObject.SetValidValue(Value, True, "Component")
            ReportPropertyChanged("Component")
            OnComponentChanged()
        End Set
    End Property
    Private _Component As String
    Partial Private Sub OnComponentChanging(value As String)
    End Sub
    Partial Private Sub OnComponentChanged()
    End Sub

    ''' <summary>
    ''' No Metadata Documentation available.
    ''' </summary>
    <Global.System.Data.Objects.DataClasses.EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=True),
     Global.System.Runtime.Serialization.DataMemberAttribute()>
    Public Property BuildingElement() As String
        Get
            Return _BuildingElement
        End Get
        Set
            OnBuildingElementChanging(Value)
            ReportPropertyChanging("BuildingElement")
            _BuildingElement = StructuralObject.SetValidValue(Value, True, "BuildingElement")
            ReportPropertyChanged("BuildingElement")
            OnBuildingElementChanged()
        End Set
    End Property
    Private _BuildingElement As String
    Partial Private Sub OnBuildingElementChanging(value As String)
    End Sub
    Partial Private Sub OnBuildingElementChanged()
    End Sub

    ''' <summary>
    ''' No Metadata Documentation available.
    ''' </summary>
    <Global.System.Data.Objects.DataClasses.EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=True),
     Global.System.Runtime.Serialization.DataMemberAttribute()>
    Public Property SpaceCode() As String
        Get
            Return _SpaceCode
        End Get
        Set
            OnSpaceCodeChanging(Value)
            ReportPropertyChanging("SpaceCode")
            _SpaceCode = StructuralObject.SetValidValue(Value, True, "SpaceCode")
            ReportPropertyChanged("SpaceCode")
            OnSpaceCodeChanged()
        End Set
    End Property
    Private _SpaceCode As String
    Partial Private Sub OnSpaceCodeChanging(value As String)
    End Sub
    Partial Private Sub OnSpaceCodeChanged()
    End Sub

    ''' <summary>
    ''' No Metadata Documentation available.
    ''' </summary>
    <Global.System.Data.Objects.DataClasses.EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=True),
     Global.System.Runtime.Serialization.DataMemberAttribute()>
    Public Property LocationCode() As String
        Get
            Return _LocationCode
        End Get
        Set
            OnLocationCodeChanging(Value)
            ReportPropertyChanging("LocationCode")
            _LocationCode = StructuralObject.SetValidValue(Value, True, "LocationCode")
            ReportPropertyChanged("LocationCode")
            OnLocationCodeChanged()
        End Set
    End Property
    Private _LocationCode As String
    Partial Private Sub OnLocationCodeChanging(value As String)
    End Sub
    Partial Private Sub OnLocationCodeChanged()
    End Sub

    ''' <summary>
    ''' No Metadata Documentation available.
    ''' </summary>
    <Global.System.Data.Objects.DataClasses.EdmScalarPropertyAttribute(EntityKeyProperty:=True, IsNullable:=False),
     Global.System.Runtime.Serialization.DataMemberAttribute()>
    Public Property UserName() As String
        Get
            Return _UserName
        End Get
        Set
            ' UserName is a key member, as it is in QProcurementLetter. Nothing and "" count as
            ' equal in the guard, and after a non-empty value is stored, Nothing is rejected by
            ' SetValidValue.
            If (_UserName <> Value) Then
                OnUserNameChanging(Value)
                ReportPropertyChanging("UserName")
                _UserName = StructuralObject.SetValidValue(Value, False, "UserName")
                ReportPropertyChanged("UserName")
                OnUserNameChanged()
            End If
        End Set
    End Property
    Private _UserName As String
    Partial Private Sub OnUserNameChanging(value As String)
    End Sub
    Partial Private Sub OnUserNameChanged()
    End Sub

    ''' <summary>
    ''' No Metadata Documentation available.
    ''' </summary>
    <Global.System.Data.Objects.DataClasses.EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=True),
     Global.System.Runtime.Serialization.DataMemberAttribute()>
    Public Property CreateTime() As Global.System.Nullable(Of Date)
        Get
            Return _CreateTime
        End Get
        Set
            OnCreateTimeChanging(Value)
            ReportPropertyChanging("CreateTime")
            ' The factory does not fill in CreateTime, so it stays Nothing unless it is explicitly
            ' assigned.
            _CreateTime = StructuralObject.SetValidValue(Value, "CreateTime")
            ReportPropertyChanged("CreateTime")
            OnCreateTimeChanged()
        End Set
    End Property
    Private _CreateTime As Global.System.Nullable(Of Date)
    Partial Private Sub OnCreateTimeChanging(value As Global.System.Nullable(Of Date))
    End Sub
    Partial Private Sub OnCreateTimeChanged()
    End Sub

    ''' <summary>
    ''' No Metadata Documentation available.
    ''' </summary>
    <Global.System.Data.Objects.DataClasses.EdmScalarPropertyAttribute(EntityKeyProperty:=True, IsNullable:=False),
     Global.System.Runtime.Serialization.DataMemberAttribute()>
    Public Property LetterCode() As String
        Get
            Return _LetterCode
        End Get
        Set
            ' LetterCode is set separately from LetterConnect_ID, and each of the two runs its own
            ' guard and validation.
            If (_LetterCode <> Value) Then
                OnLetterCodeChanging(Value)
                ReportPropertyChanging("LetterCode")
                ' The non-nullable check means that, once a LetterCode is stored, Nothing cannot
                ' replace it through this setter.
                _LetterCode = StructuralObject.SetValidValue(Value, False, "LetterCode")
                ReportPropertyChanged("LetterCode")
                OnLetterCodeChanged()
            End If
        End Set
    End Property
    Private _LetterCode As String
    Partial Private Sub OnLetterCodeChanging(value As String)
    End Sub
    Partial Private Sub OnLetterCodeChanged()
    End Sub

    ''' <summary>
    ''' No Metadata Documentation available.
    ''' </summary>
    <Global.System.Data.Objects.DataClasses.EdmScalarPropertyAttribute(EntityKeyProperty:=True, IsNullable:=False),
     Global.System.Runtime.Serialization.DataMemberAttribute()>
    Public Property ProjektiLitteraNimikkeisto_ID() As Integer
        Get
            Return _ProjektiLitteraNimikkeisto_ID
        End Get
        Set
            ' An Integer key whose default is 0, so an item created with 0 keeps that value
            ' without raising any notification.
            If (_ProjektiLitteraNimikkeisto_ID <> Value) Then
                OnProjektiLitteraNimikkeisto_IDChanging(Value)
                ReportPropertyChanging("ProjektiLitteraNimikkeisto_ID")
                ' For an Integer, SetValidValue returns the value unchanged; negative values and 0
                ' are stored as given.
                _ProjektiLitteraNimikkeisto_ID = StructuralObject.SetValidValue(Value, "ProjektiLitteraNimikkeisto_ID")
                ReportPropertyChanged("ProjektiLitteraNimikkeisto_ID")
                OnProjektiLitteraNimikkeisto_IDChanged()
            End If
        End Set
    End Property
    Private _ProjektiLitteraNimikkeisto_ID As Integer
    Partial Private Sub OnProjektiLitteraNimikkeisto_IDChanging(value As Integer)
    End Sub
    Partial Private Sub OnProjektiLitteraNimikkeisto_IDChanged()
    End Sub

    ''' <summary>
    ''' No Metadata Documentation available.
    ''' </summary>
    <Global.System.Data.Objects.DataClasses.EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=True),
     Global.System.Runtime.Serialization.DataMemberAttribute()>
    Public Property PricingWithResources() As Global.System.Nullable(Of Short)
        Get
            Return _PricingWithResources
        End Get
        Set
            OnPricingWithResourcesChanging(Value)
            ReportPropertyChanging("PricingWithResources")
            ' A nullable Short, so it holds either Nothing or a value from -32768 to 32767. This
            ' class gives no special meaning to any particular value.
            _PricingWithResources = StructuralObject.SetValidValue(Value, "PricingWithResources")
            ReportPropertyChanged("PricingWithResources")
            OnPricingWithResourcesChanged()
        End Set
    End Property
    ''' <summary>
    ''' The field is empty on a new instance, and the factory does not set it.
    ''' </summary>
    Private _PricingWithResources As Global.System.Nullable(Of Short)
    Partial Private Sub OnPricingWithResourcesChanging(value As Global.System.Nullable(Of Short))
    End Sub
    Partial Private Sub OnPricingWithResourcesChanged()
    End Sub

#End Region

End Class
End Namespace
