' Defines two Entity Framework entity types from the TCMModel conceptual model. The first holds a
' per-project resource total identified by class code, name and unit; the second holds one
' resource row tied to a building element, component, location and calculation. Both derive from
' EntityObject, so each property setter follows the same sequence: a partial changing hook,
' ReportPropertyChanging, StructuralObject.SetValidValue, ReportPropertyChanged, then a partial
' changed hook, which keeps the object context's change tracking in step with the stored field.
' The static factory methods populate only the non-nullable properties, and the rest start as
' Nothing. Both classes are marked for binary and data-contract serialization, and IsReference
' keeps a shared instance as one object in a serialized graph.
Imports System.Data.Objects.DataClasses
Imports System.Runtime.Serialization

<Serializable()>
<EdmEntityType(Name:="QResourceBasicSummary", NamespaceName:="TCMModel")>
<DataContract(IsReference:=True)>
Public Partial Class QResourceBasicSummary
    Inherits EntityObject

#Region "Factory Method"

    ''' <summary>
    ''' Builds an instance by assigning each non-nullable property through its setter, so
    ''' construction runs the same validation and notifications as later edits. Quantity,
    ''' CostClassLabor and TotalPrice are not parameters and stay Nothing; for example
    ''' CreateQResourceBasicSummary(5, "C1", "Steel", "kg") yields Project_ID 5, Unit "kg" and a
    ''' TotalPrice of Nothing.
    ''' </summary>
    Public Shared Function CreateQResourceBasicSummary(project_ID As Integer, classCode As String, name As String, unit As String) As QResourceBasicSummary
        Return New QResourceBasicSummary() With {.Project_ID = project_ID, .ClassCode = classCode, .Name = name, .Unit = unit}
    End Function

#End Region

#Region "Primitive Properties"

    ''' <summary>
    ''' Project_ID is mapped but not part of the key, so two instances with the same class code,
    ''' name and unit in different projects would carry the same entity key.
    ''' </summary>
    <EdmScalarProperty(EntityKeyProperty:=False, IsNullable:=False)>
    <DataMember()>
    Public Property Project_ID As Integer
        Get
            Return _Project_ID
        End Get
        Set
            ' The changing hook runs before ReportPropertyChanging, so a partial implementation
            ' sees the incoming value while the old one is still stored in the field.
            OnProject_IDChanging(Value)
            ReportPropertyChanging("Project_ID")
            ' For an Integer, SetValidValue has no null case to check and stores the value as
            ' given.
            _Project_ID = StructuralObject.SetValidValue(Value, "Project_ID")
            ReportPropertyChanged("Project_ID")
            OnProject_IDChanged()
        End Set
    End Property
    Private _Project_ID As Integer
    Partial Private Sub OnProject_IDChanging(value As Integer)
    End Sub
    Partial Private Sub OnProject_IDChanged()
    End Sub

    ''' <summary>
    ''' One of three key members, together with Name and Unit; the three values jointly form this
    ''' entity's identity in the object context.
    ''' </summary>
    <EdmScalarProperty(EntityKeyProperty:=True, IsNullable:=False)>
    <DataMember()>
    Public Property ClassCode As String
        Get
            Return _ClassCode
        End Get
        Set
            ' The equality guard means re-assigning the current value skips
            ' ReportPropertyChanging, which Entity Framework rejects for key members of a tracked
            ' entity, so an unchanged key can be set again without error.
            If (_ClassCode <> Value) Then
                OnClassCodeChanging(Value)
                ReportPropertyChanging("ClassCode")
                ' Passing False as the nullable flag makes SetValidValue throw on Nothing, which
                ' matches IsNullable:=False on the attribute.
                _ClassCode = StructuralObject.SetValidValue(Value, False, "ClassCode")
                ReportPropertyChanged("ClassCode")
                OnClassCodeChanged()
            End If
        End Set
    End Property
    Private _ClassCode As String
    Partial Private Sub OnClassCodeChanging(value As String)
    End Sub
    Partial Private Sub OnClassCodeChanged()
    End Sub

    ''' <summary>
    ''' Second key member; changing it on an attached entity changes its identity, which the context
    ''' does not allow once the entity is tracked.
    ''' </summary>
    <EdmScalarProperty(EntityKeyProperty:=True, IsNullable:=False)>
    <DataMember()>
    Public Property Name As String
        Get
            Return _Name
        End Get
        Set
            ' Same guard as ClassCode: an assignment with an equal value raises no notifications
            ' and leaves the tracking state untouched.
            If (_Name <> Value) Then
                OnNameChanging(Value)
                ReportPropertyChanging("Name")
                _Name = StructuralObject.SetValidValue(Value, False, "Name")
                ReportPropertyChanged("Name")
                OnNameChanged()
            End If
        End Set
    End Property
    Private _Name As String
    Partial Private Sub OnNameChanging(value As String)
    End Sub
    Partial Private Sub OnNameChanged()
    End Sub

    ''' <summary>
    ''' Nullable in the model, so SetValidValue passes Nothing through and the factory leaves this
    ''' unset.
    ''' </summary>
    <EdmScalarProperty(EntityKeyProperty:=False, IsNullable:=True)>
    <DataMember()>
    Public Property Quantity As System.Nullable(Of Double)
        Get
            Return _Quantity
        End Get
        Set
            ' Non-key setters have no equality guard, so assigning the current value still raises
            ' both notifications and can mark the property as modified.
            OnQuantityChanging(Value)
            ReportPropertyChanging("Quantity")
            _Quantity = StructuralObject.SetValidValue(Value, "Quantity")
            ReportPropertyChanged("Quantity")
            OnQuantityChanged()
        End Set
    End Property
    Private _Quantity As System.Nullable(Of Double)
    Partial Private Sub OnQuantityChanging(value As System.Nullable(Of Double))
    End Sub
    Partial Private Sub OnQuantityChanged()
    End Sub

    ''' <summary>
    ''' Third key member; a row with the same class code and name but a different unit is a distinct
    ''' entity.
    ''' </summary>
    <EdmScalarProperty(EntityKeyProperty:=True, IsNullable:=False)>
    <DataMember()>
    Public Property Unit As String
        Get
            Return _Unit
        End Get
        Set
            ' Guarded like the other key setters, so only a real change reaches the context.
            If (_Unit <> Value) Then
                OnUnitChanging(Value)
                ReportPropertyChanging("Unit")
                _Unit = StructuralObject.SetValidValue(Value, False, "Unit")
                ReportPropertyChanged("Unit")
                OnUnitChanged()
            End If
        End Set
    End Property
    Private _Unit As String
    Partial Private Sub OnUnitChanging(value As String)
    End Sub
    Partial Private Sub OnUnitChanged()
    End Sub

    ''' <summary>
    ''' A nullable Short; Nothing is stored as is, because this overload of SetValidValue has no
    ''' null check.
    ''' </summary>
    <EdmScalarProperty(EntityKeyProperty:=False, IsNullable:=True)>
    <DataMember()>
    Public Property CostClassLabor As System.Nullable(Of Short)
        Get
            Return _CostClassLabor
        End Get
        Set
            OnCostClassLaborChanging(Value)
            ReportPropertyChanging("CostClassLabor")
            _CostClassLabor = StructuralObject.SetValidValue(Value, "CostClassLabor")
            ReportPropertyChanged("CostClassLabor")
            OnCostClassLaborChanged()
        End Set
    End Property
    Private _CostClassLabor As System.Nullable(Of Short)
    Partial Private Sub OnCostClassLaborChanging(value As System.Nullable(Of Short))
    End Sub
    Partial Private Sub OnCostClassLaborChanged()
    End Sub

    ''' <summary>
    ''' Stored exactly as supplied; nothing in this class derives it from Quantity or any other
    ''' property.
    ''' </summary>
    <EdmScalarProperty(EntityKeyProperty:=False, IsNullable:=True)>
    <DataMember()>
    Public Property TotalPrice As System.Nullable(Of Double)
        Get
            Return _TotalPrice
        End Get
        Set
            OnTotalPriceChanging(Value)
            ReportPropertyChanging("TotalPrice")
            _TotalPrice = StructuralObject.SetValidValue(Value, "TotalPrice")
            ReportPropertyChanged("TotalPrice")
            OnTotalPriceChanged()
        End Set
    End Property
    Private _TotalPrice As System.Nullable(Of Double)
    Partial Private Sub OnTotalPriceChanging(value As System.Nullable(Of Double))
    End Sub
    Partial Private Sub OnTotalPriceChanged()
    End Sub

#End Region
End Class

<Serializable()>
<EdmEntityType(Name:="QResourceDetailedSummary", NamespaceName:="TCMModel")>
<DataContract(IsReference:=True)>
Partial Public Class QResourceDetailedSummary
    Inherits EntityObject

#Region "Factory Method"

    ''' <summary>
    ''' Takes all seventeen non-nullable properties as arguments and leaves the eight nullable ones,
    ''' such as PricePerUnit and GroupCode, as Nothing. None of the twelve string setters assigned
    ''' here has an equality guard, and each passes False to SetValidValue, so a Nothing argument
    ''' for any string parameter throws during construction.
    ''' </summary>
    Public Shared Function CreateQResourceDetailedSummary(project_ID As Integer, bEClassCode As String, bECode As String, bEName As String, cOClassCode As String, cOCode As String, cOName As String, classCode As String, name As String, locationCode As String, locationName As String, unit As String, buildingElement_ID As Integer, component_ID As Integer, calculation_ID As Integer, calcCode As String, resource_ID As Integer) As QResourceDetailedSummary
        Return New QResourceDetailedSummary() With {.Project_ID = project_ID, .BEClassCode = bEClassCode, .BECode = bECode, .BEName = bEName, .COClassCode = cOClassCode, .COCode = cOCode, .COName = cOName, .ClassCode = classCode, .Name = name, .LocationCode = locationCode, .LocationName = locationName, .Unit = unit, .BuildingElement_ID = buildingElement_ID, .Component_ID = component_ID, .Calculation_ID = calculation_ID, .CalcCode = calcCode, .Resource_ID = resource_ID}
    End Function

#End Region

#Region "Primitive Properties"

    ''' <summary>
    ''' Unlike in the basic summary, Project_ID, ClassCode, Name and Unit here are plain columns;
    ''' identity rests on Resource_ID alone.
    ''' </summary>
    <EdmScalarProperty(EntityKeyProperty:=False, IsNullable:=False)>
    <DataMember()>
    Public Property Project_ID As Integer
        Get
            Return _Project_ID
        End Get
        Set
            OnProject_IDChanging(Value)
            ReportPropertyChanging("Project_ID")
            _Project_ID = StructuralObject.SetValidValue(Value, "Project_ID")
            ReportPropertyChanged("Project_ID")
            OnProject_IDChanged()
        End Set
    End Property
    Private _Project_ID As Integer
    Partial Private Sub OnProject_IDChanging(value As Integer)
    End Sub
    Partial Private Sub OnProject_IDChanged()
    End Sub

    ''' <summary>
    ''' Required in the model; the False flag passed to SetValidValue enforces this by rejecting
    ''' Nothing.
    ''' </summary>
    <EdmScalarProperty(EntityKeyProperty:=False, IsNullable:=False)>
    <DataMember()>
    Public Property BEClassCode As String
        Get
            Return _BEClassCode
        End Get
        Set
            OnBEClassCodeChanging(Value)
            ReportPropertyChanging("BEClassCode")
            _BEClassCode = StructuralObject.SetValidValue(Value, False, "BEClassCode")
            ReportPropertyChanged("BEClassCode")
            OnBEClassCodeChanged()
        End Set
    End Property
    Private _BEClassCode As String
    Partial Private Sub OnBEClassCodeChanging(value As String)
    End Sub
    Partial Private Sub OnBEClassCodeChanged()
    End Sub

    <EdmScalarProperty(EntityKeyProperty:=False, IsNullable:=False)>
    <DataMember()>
    Public Property BECode As String
        Get
            Return _BECode
        End Get
        Set
            OnBECodeChanging(Value)
            ReportPropertyChanging("BECode")
            _BECode = StructuralObject.SetValidValue(Value, False, "BECode")
            ReportPropertyChanged("BECode")
            OnBECodeChanged()
        End Set
    End Property
    Private _BECode As String
    Partial Private Sub OnBECodeChanging(value As String)
    End Sub
    Partial Private Sub OnBECodeChanged()
    End Sub

    <EdmScalarProperty(EntityKeyProperty:=False, IsNullable:=False)>
    <DataMember()>
    Public Property BEName As String
        Get
            Return _BEName
        End Get
        Set
            OnBENameChanging(Value)
            ReportPropertyChanging("BEName")
            _BEName = StructuralObject.SetValidValue(Value, False, "BEName")
            ReportPropertyChanged("BEName")
            OnBENameChanged()
        End Set
    End Property
    Private _BEName As String
    Partial Private Sub OnBENameChanging(value As String)
    End Sub
    Partial Private Sub OnBENameChanged()
    End Sub

    ''' <summary>
    ''' The CO-prefixed codes and name are required strings, set the same way as the BE-prefixed
    ''' group above.
    ''' </summary>
    <EdmScalarProperty(EntityKeyProperty:=False, IsNullable:=False)>
    <DataMember()>
    Public Property COClassCode As String
        Get
            Return _COClassCode
        End Get
        Set
            OnCOClassCodeChanging(Value)
            ReportPropertyChanging("COClassCode")
            _COClassCode = StructuralObject.SetValidValue(Value, False, "COClassCode")
            ReportPropertyChanged("COClassCode")
            OnCOClassCodeChanged()
        End Set
    End Property
    Private _COClassCode As String
    Partial Private Sub OnCOClassCodeChanging(value As String)
    End Sub
    Partial Private Sub OnCOClassCodeChanged()
    End Sub

    <EdmScalarProperty(EntityKeyProperty:=False, IsNullable:=False)>
    <DataMember()>
    Public Property COCode As String
        Get
            Return _COCode
        End Get
        Set
            OnCOCodeChanging(Value)
            ReportPropertyChanging("COCode")
            _COCode = StructuralObject.SetValidValue(Value, False, "COCode")
            ReportPropertyChanged("COCode")
            OnCOCodeChanged()
        End Set
    End Property
    Private _COCode As String
    Partial Private Sub OnCOCodeChanging(value As String)
    End Sub
    Partial Private Sub OnCOCodeChanged()
    End Sub

    <EdmScalarProperty(EntityKeyProperty:=False, IsNullable:=False)>
    <DataMember()>
    Public Property COName As String
        Get
            Return _COName
        End Get
        Set
            OnCONameChanging(Value)
            ReportPropertyChanging("COName")
            _COName = StructuralObject.SetValidValue(Value, False, "COName")
            ReportPropertyChanged("COName")
            OnCONameChanged()
        End Set
    End Property
    Private _COName As String
    Partial Private Sub OnCONameChanging(value As String)
    End Sub
    Partial Private Sub OnCONameChanged()
    End Sub

    ''' <summary>
    ''' Not a key member here, so unlike the basic summary's ClassCode this setter has no equality
    ''' guard, and it can be changed on a tracked entity like any other column.
    ''' </summary>
    <EdmScalarProperty(EntityKeyProperty:=False, IsNullable:=False)>
    <DataMember()>
    Public Property ClassCode As String
        Get
            Return _ClassCode
        End Get
        Set
            OnClassCodeChanging(Value)
            ReportPropertyChanging("ClassCode")
            _ClassCode = StructuralObject.SetValidValue(Value, False, "ClassCode")
            ReportPropertyChanged("ClassCode")
            OnClassCodeChanged()
        End Set
    End Property
    Private _ClassCode As String
    Partial Private Sub OnClassCodeChanging(value As String)
    End Sub
    Partial Private Sub OnClassCodeChanged()
    End Sub

    <EdmScalarProperty(EntityKeyProperty:=False, IsNullable:=False)>
    <DataMember()>
    Public Property Name As String
        Get
            Return _Name
        End Get
        Set
            OnNameChanging(Value)
            ReportPropertyChanging("Name")
            _Name = StructuralObject.SetValidValue(Value, False, "Name")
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
    ''' Location code and name are both required; each setter rejects Nothing rather than storing an
    ''' empty location.
    ''' </summary>
    <EdmScalarProperty(EntityKeyProperty:=False, IsNullable:=False)>
    <DataMember()>
    Public Property LocationCode As String
        Get
            Return _LocationCode
        End Get
        Set
            OnLocationCodeChanging(Value)
            ReportPropertyChanging("LocationCode")
            _LocationCode = StructuralObject.SetValidValue(Value, False, "LocationCode")
            ReportPropertyChanged("LocationCode")
            OnLocationCodeChanged()
        End Set
    End Property
    Private _LocationCode As String
    Partial Private Sub OnLocationCodeChanging(value As String)
    End Sub
    Partial Private Sub OnLocationCodeChanged()
    End Sub

    <EdmScalarProperty(EntityKeyProperty:=False, IsNullable:=False)>
    <DataMember()>
    Public Property LocationName As String
        Get
            Return _LocationName
        End Get
        Set
            OnLocationNameChanging(Value)
            ReportPropertyChanging("LocationName")
            _LocationName = StructuralObject.SetValidValue(Value, False, "LocationName")
            ReportPropertyChanged("LocationName")
            OnLocationNameChanged()
        End Set
    End Property
    Private _LocationName As String
    Partial Private Sub OnLocationNameChanging(value As String)
    End Sub
    Partial Private Sub OnLocationNameChanged()
    End Sub

    ''' <summary>
    ''' Nullable, like the basic summary's Quantity; an instance built by the factory reads Nothing
    ''' here until the property is set.
    ''' </summary>
    <EdmScalarProperty(EntityKeyProperty:=False, IsNullable:=True)>
    <DataMember()>
    Public Property Quantity As System.Nullable(Of Double)
        Get
            Return _Quantity
        End Get
        Set
            OnQuantityChanging(Value)
            ReportPropertyChanging("Quantity")
            _Quantity = StructuralObject.SetValidValue(Value, "Quantity")
            ReportPropertyChanged("Quantity")
            OnQuantityChanged()
        End Set
    End Property
    Private _Quantity As System.Nullable(Of Double)
    Partial Private Sub OnQuantityChanging(value As System.Nullable(Of Double))
    End Sub
    Partial Private Sub OnQuantityChanged()
    End Sub

    <EdmScalarProperty(EntityKeyProperty:=False, IsNullable:=False)>
    <DataMember()>
    Public Property Unit As String
        Get
            Return _Unit
        End Get
        Set
            OnUnitChanging(Value)
            ReportPropertyChanging("Unit")
            _Unit = StructuralObject.SetValidValue(Value, False, "Unit")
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
    ''' Stored as given; no product with Quantity is computed in this class.
    ''' </summary>
    <EdmScalarProperty(EntityKeyProperty:=False, IsNullable:=True)>
    <DataMember()>
    Public Property PricePerUnit As System.Nullable(Of Double)
        Get
            Return _PricePerUnit
        End Get
        Set
            OnPricePerUnitChanging(Value)
            ReportPropertyChanging("PricePerUnit")
            _PricePerUnit = StructuralObject.SetValidValue(Value, "PricePerUnit")
            ReportPropertyChanged("PricePerUnit")
            OnPricePerUnitChanged()
        End Set
    End Property
    Private _PricePerUnit As System.Nullable(Of Double)
    Partial Private Sub OnPricePerUnitChanging(value As System.Nullable(Of Double))
    End Sub
    Partial Private Sub OnPricePerUnitChanged()
    End Sub

    ''' <summary>
    ''' Integer IDs are non-nullable, so an instance that has not had this set reads 0 rather than
    ''' Nothing.
    ''' </summary>
    <EdmScalarProperty(EntityKeyProperty:=False, IsNullable:=False)>
    <DataMember()>
    Public Property BuildingElement_ID As Integer
        Get
            Return _BuildingElement_ID
        End Get
        Set
            OnBuildingElement_IDChanging(Value)
            ReportPropertyChanging("BuildingElement_ID")
            _BuildingElement_ID = StructuralObject.SetValidValue(Value, "BuildingElement_ID")
            ReportPropertyChanged("BuildingElement_ID")
            OnBuildingElement_IDChanged()
        End Set
    End Property
    Private _BuildingElement_ID As Integer
    Partial Private Sub OnBuildingElement_IDChanging(value As Integer)
    End Sub
    Partial Private Sub OnBuildingElement_IDChanged()
    End Sub

    <EdmScalarProperty(EntityKeyProperty:=False, IsNullable:=False)>
    <DataMember()>
    Public Property Component_ID As Integer
        Get
            Return _Component_ID
        End Get
        Set
            OnComponent_IDChanging(Value)
            ReportPropertyChanging("Component_ID")
            _Component_ID = StructuralObject.SetValidValue(Value, "Component_ID")
            ReportPropertyChanged("Component_ID")
            OnComponent_IDChanged()
        End Set
    End Property
    Private _Component_ID As Integer
    Partial Private Sub OnComponent_IDChanging(value As Integer)
    End Sub
    Partial Private Sub OnComponent_IDChanged()
    End Sub

    <EdmScalarProperty(EntityKeyProperty:=False, IsNullable:=False)>
    <DataMember()>
    Public Property Calculation_ID As Integer
        Get
            Return _Calculation_ID
        End Get
        Set
            OnCalculation_IDChanging(Value)
            ReportPropertyChanging("Calculation_ID")
            _Calculation_ID = StructuralObject.SetValidValue(Value, "Calculation_ID")
            ReportPropertyChanged("Calculation_ID")
            OnCalculation_IDChanged()
        End Set
    End Property
    Private _Calculation_ID As Integer
    Partial Private Sub OnCalculation_IDChanging(value As Integer)
    End Sub
    Partial Private Sub OnCalculation_IDChanged()
    End Sub

    ''' <summary>
    ''' Required code for the calculation, whereas the matching CalcDescription below is optional.
    ''' </summary>
    <EdmScalarProperty(EntityKeyProperty:=False, IsNullable:=False)>
    <DataMember()>
    Public Property CalcCode As String
        Get
            Return _CalcCode
        End Get
        Set
            OnCalcCodeChanging(Value)
            ReportPropertyChanging("CalcCode")
            _CalcCode = StructuralObject.SetValidValue(Value, False, "CalcCode")
            ReportPropertyChanged("CalcCode")
            OnCalcCodeChanged()
        End Set
    End Property
    Private _CalcCode As String
    Partial Private Sub OnCalcCodeChanging(value As String)
    End Sub
    Partial Private Sub OnCalcCodeChanged()
    End Sub

    ''' <summary>
    ''' Passing True lets SetValidValue accept Nothing, which matches IsNullable:=True.
    ''' </summary>
    <EdmScalarProperty(EntityKeyProperty:=False, IsNullable:=True)>
    <DataMember()>
    Public Property CalcDescription As String
        Get
            Return _CalcDescription
        End Get
        Set
            OnCalcDescriptionChanging(Value)
            ReportPropertyChanging("CalcDescription")
            _CalcDescription = StructuralObject.SetValidValue(Value, True, "CalcDescription")
            ReportPropertyChanged("CalcDescription")
            OnCalcDescriptionChanged()
        End Set
    End Property
    Private _CalcDescription As String
    Partial Private Sub OnCalcDescriptionChanging(value As String)
    End Sub
    Partial Private Sub OnCalcDescriptionChanged()
    End Sub

    ''' <summary>
    ''' The sole key member of this entity, so two rows with the same Resource_ID map to one tracked
    ''' object in a context.
    ''' </summary>
    <EdmScalarProperty(EntityKeyProperty:=True, IsNullable:=False)>
    <DataMember()>
    Public Property Resource_ID As Integer
        Get
            Return _Resource_ID
        End Get
        Set
            ' The field starts at 0, so assigning 0 to a new instance skips both notifications and
            ' both hooks entirely.
            If (_Resource_ID <> Value) Then
                OnResource_IDChanging(Value)
                ReportPropertyChanging("Resource_ID")
                _Resource_ID = StructuralObject.SetValidValue(Value, "Resource_ID")
                ReportPropertyChanged("Resource_ID")
                OnResource_IDChanged()
            End If
        End Set
    End Property
    Private _Resource_ID As Integer
    Partial Private Sub OnResource_IDChanging(value As Integer)
    End Sub
    Partial Private Sub OnResource_IDChanged()
    End Sub

    ''' <summary>
    ''' Optional group code and description; both setters pass True, so either may be Nothing
    ''' independently of the other.
    ''' </summary>
    <EdmScalarProperty(EntityKeyProperty:=False, IsNullable:=True)>
    <DataMember()>
    Public Property GroupCode As String
        Get
            Return _GroupCode
        End Get
        Set
            OnGroupCodeChanging(Value)
            ReportPropertyChanging("GroupCode")
            _GroupCode = StructuralObject.SetValidValue(Value, True, "GroupCode")
            ReportPropertyChanged("GroupCode")
            OnGroupCodeChanged()
        End Set
    End Property
    Private _GroupCode As String
    Partial Private Sub OnGroupCodeChanging(value As String)
    End Sub
    Partial Private Sub OnGroupCodeChanged()
    End Sub

    <EdmScalarProperty(EntityKeyProperty:=False, IsNullable:=True)>
    <DataMember()>
    Public Property GroupDescription As String
        Get
            Return _GroupDescription
        End Get
        Set
            OnGroupDescriptionChanging(Value)
            ReportPropertyChanging("GroupDescription")
            _GroupDescription = StructuralObject.SetValidValue(Value, True, "GroupDescription")
            ReportPropertyChanged("GroupDescription")
            OnGroupDescriptionChanged()
        End Set
    End Property
    Private _GroupDescription As String
    Partial Private Sub OnGroupDescriptionChanging(value As String)
    End Sub
    Partial Private Sub OnGroupDescriptionChanged()
    End Sub

    ''' <summary>
    ''' Optional descriptions for the class codes; the codes themselves are required, but these
    ''' texts may be absent.
    ''' </summary>
    <EdmScalarProperty(EntityKeyProperty:=False, IsNullable:=True)>
    <DataMember()>
    Public Property ClassDescription As String
        Get
            Return _ClassDescription
        End Get
        Set
            OnClassDescriptionChanging(Value)
            ReportPropertyChanging("ClassDescription")
            _ClassDescription = StructuralObject.SetValidValue(Value, True, "ClassDescription")
            ReportPropertyChanged("ClassDescription")
            OnClassDescriptionChanged()
        End Set
    End Property
    Private _ClassDescription As String
    Partial Private Sub OnClassDescriptionChanging(value As String)
    End Sub
    Partial Private Sub OnClassDescriptionChanged()
    End Sub

    <EdmScalarProperty(EntityKeyProperty:=False, IsNullable:=True)>
    <DataMember()>
    Public Property BEClassDescription As String
        Get
            Return _BEClassDescription
        End Get
        Set
            OnBEClassDescriptionChanging(Value)
            ReportPropertyChanging("BEClassDescription")
            _BEClassDescription = StructuralObject.SetValidValue(Value, True, "BEClassDescription")
            ReportPropertyChanged("BEClassDescription")
            OnBEClassDescriptionChanged()
        End Set
    End Property
    Private _BEClassDescription As String
    Partial Private Sub OnBEClassDescriptionChanging(value As String)
    End Sub
    Partial Private Sub OnBEClassDescriptionChanged()
    End Sub

    ''' <summary>
    ''' Same nullable Short as in the basic summary, with no guard and no null check.
    ''' </summary>
    <EdmScalarProperty(EntityKeyProperty:=False, IsNullable:=True)>
    <DataMember()>
    Public Property CostClassLabor As System.Nullable(Of Short)
        Get
            Return _CostClassLabor
        End Get
        Set
            OnCostClassLaborChanging(Value)
            ReportPropertyChanging("CostClassLabor")
            _CostClassLabor = StructuralObject.SetValidValue(Value, "CostClassLabor")
            ReportPropertyChanged("CostClassLabor")
            OnCostClassLaborChanged()
        End Set
    End Property
    Private _CostClassLabor As System.Nullable(Of Short)
    Partial Private Sub OnCostClassLaborChanging(value As System.Nullable(Of Short))
    End Sub
    Partial Private Sub OnCostClassLaborChanged()
    End Sub

#End Region
End Class
