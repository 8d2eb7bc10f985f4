' Two result-row types are defined here for the Entity Framework conceptual model named
' TCMBudgetModel, each a ComplexObject whose properties carry the columns of one query result.
' Every property setter follows the same three steps: announce the change, pass the value through
' StructuralObject.SetValidValue, then announce that the change is done. SetValidValue is where
' nullability is enforced, so only string properties declared with IsNullable:=False reject
' Nothing. Each class has a shared factory that fills exactly its non-nullable properties. The
' DataContract and Serializable attributes let instances travel from the server to clients.
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports System.Data.Objects
Imports System.Data.Objects.DataClasses
Imports System.Runtime.Serialization
Imports System.ServiceModel.DomainServices
Imports System.ServiceModel.DomainServices.Server

Namespace TCMBudgetModel

''' <summary>
''' Entity Framework materializes query rows into this type by matching each EdmScalarProperty to
''' the model property of the same name under the complex type named in EdmComplexType. Renaming a
''' property here without changing the model breaks that mapping. IsReference:=True makes the data
''' contract serializer keep object identity, so the same instance appearing twice in a graph is
''' written once and referenced afterwards.
''' </summary>
<Serializable> _
<EdmComplexType(NamespaceName:="TCMBudgetModel", Name:="fntbGenericTaskAssignmentResult")> _
<DataContract(IsReference:=True)> _
Public Class fntbGenericTaskAssignmentResult
    Inherits ComplexObject

    ''' <summary>
    ''' Takes one argument for each of the seven properties marked IsNullable:=False and assigns
    ''' them through the public setters, so the nullability checks and change notifications run here
    ''' as well. All other properties keep their defaults: Nothing for strings and nullable values.
    ''' </summary>
    Public Shared Function CreatefntbGenericTaskAssignmentResult(projectID As Integer, calculationID As Integer, calculationCode As String, componentCode As String, componentID As Integer, projectNumber As String, projectVersion As String) As fntbGenericTaskAssignmentResult
        Dim fntbGenericTaskAssignmentResult As New fntbGenericTaskAssignmentResult()
        ' Assignments run in parameter order, and any setter can throw. For example,
        ' CreatefntbGenericTaskAssignmentResult(1, 2, "C1", Nothing, 5, "P1", "V1") sets
        ' ProjectID, CalculationID and CalculationCode, then throws at ComponentCode. The
        ' half-filled object is never returned.
        fntbGenericTaskAssignmentResult.ProjectID = projectID
        fntbGenericTaskAssignmentResult.CalculationID = calculationID
        fntbGenericTaskAssignmentResult.CalculationCode = calculationCode
        fntbGenericTaskAssignmentResult.ComponentCode = componentCode
        fntbGenericTaskAssignmentResult.ComponentID = componentID
        fntbGenericTaskAssignmentResult.ProjectNumber = projectNumber
        fntbGenericTaskAssignmentResult.ProjectVersion = projectVersion
        Return fntbGenericTaskAssignmentResult
    End Function

    ''' <summary>
    ''' IsNullable:=True in this attribute must agree with the True passed to SetValidValue in the
    ''' setter. If the two disagree, the model permits a value that the CLR property rejects, or the
    ''' reverse.
    ''' </summary>
    <EdmScalarProperty(EntityKeyProperty:=False, IsNullable:=True)> _
    <DataMember()> _
    Public Property BudgetLetterCode() As String
        Get
            ' The getter returns the backing field directly, with no validation and no
            ' notification.
            Return _BudgetLetterCode
        End Get
        Set(ByVal value As String)
            ' The Changing call must come before the field is written and the Changed call after
            ' it. Change tracking and PropertyChanging listeners need to see the old value first,
            ' and EF expects the two calls in matched pairs for the same property name.
            ReportPropertyChanging("BudgetLetterCode")
            ' With isNullable True, SetValidValue returns the string unchanged, whether it is
            ' Nothing, empty or a normal string. The property name is used only to build an error
            ' message.
            _BudgetLetterCode = StructuralObject.SetValidValue(value, True, "BudgetLetterCode")
            ReportPropertyChanged("BudgetLetterCode")
        End Set
    End Property
    ''' <summary>
    ''' Every property in this file stores its value in a private field like this one. The
    ''' Serializable attribute means binary serialization copies these fields directly, bypassing
    ''' the setters and their checks.
    ''' </summary>
    Private _BudgetLetterCode As String

    <EdmScalarProperty(EntityKeyProperty:=False, IsNullable:=True)> _
    <DataMember()> _
    Public Property BudgetLetterName() As String
        Get
            Return _BudgetLetterName
        End Get
        Set(ByVal value As String)
            ReportPropertyChanging("BudgetLetterName")
            _BudgetLetterName = StructuralObject.SetValidValue(value, True, "BudgetLetterName")
            ReportPropertyChanged("BudgetLetterName")
        End Set
    End Property
    Private _BudgetLetterName As String

    <EdmScalarProperty(EntityKeyProperty:=False, IsNullable:=True)> _
    <DataMember()> _
    Public Property ProcurementLetterCode() As String
        Get
            Return _ProcurementLetterCode
        End Get
        Set(ByVal value As String)
            ReportPropertyChanging("ProcurementLetterCode")
            _ProcurementLetterCode = StructuralObject.SetValidValue(value, True, "ProcurementLetterCode")
            ReportPropertyChanged("ProcurementLetterCode")
        End Set
    End Property
    Private _ProcurementLetterCode As String

    <EdmScalarProperty(EntityKeyProperty:=False, IsNullable:=True)> _
    <DataMember()> _
    Public Property ProcurementLetterName() As String
        Get
            Return _ProcurementLetterName
        End Get
        Set(ByVal value As String)
            ReportPropertyChanging("ProcurementLetterName")
            _ProcurementLetterName = StructuralObject.SetValidValue(value, True, "ProcurementLetterName")
            ReportPropertyChanged("ProcurementLetterName")
        End Set
    End Property
    Private _ProcurementLetterName As String

    <EdmScalarProperty(EntityKeyProperty:=False, IsNullable:=True)> _
    <DataMember()> _
    Public Property ProcurementStartDate() As Nullable(Of Date)
        Get
            Return _ProcurementStartDate
        End Get
        Set(ByVal value As Nullable(Of Date))
            ReportPropertyChanging("ProcurementStartDate")
            ' The Nullable(Of Date) overload of SetValidValue takes no nullability flag, because
            ' Nothing is a legal value of the type itself. The flag is needed only for
            ' reference-type strings.
            _ProcurementStartDate = StructuralObject.SetValidValue(value, "ProcurementStartDate")
            ReportPropertyChanged("ProcurementStartDate")
        End Set
    End Property
    Private _ProcurementStartDate As Nullable(Of Date)

    <EdmScalarProperty(EntityKeyProperty:=False, IsNullable:=True)> _
    <DataMember()> _
    Public Property ProcurementEndDate() As Nullable(Of Date)
        Get
            Return _ProcurementEndDate
        End Get
        Set(ByVal value As Nullable(Of Date))
            ReportPropertyChanging("ProcurementEndDate")
            _ProcurementEndDate = StructuralObject.SetValidValue(value, "ProcurementEndDate")
            ReportPropertyChanged("ProcurementEndDate")
        End Set
    End Property
    Private _ProcurementEndDate As Nullable(Of Date)

    <EdmScalarProperty(EntityKeyProperty:=False, IsNullable:=True)> _
    <DataMember()> _
    Public Property DetailLevel() As Nullable(Of Short)
        Get
            Return _DetailLevel
        End Get
        Set(ByVal value As Nullable(Of Short))
            ReportPropertyChanging("DetailLevel")
            _DetailLevel = StructuralObject.SetValidValue(value, "DetailLevel")
            ReportPropertyChanged("DetailLevel")
        End Set
    End Property
    Private _DetailLevel As Nullable(Of Short)

    ''' <summary>
    ''' As a non-nullable Integer, ProjectID reads 0 on an instance built with New and never
    ''' assigned. That value cannot be told apart from a real project ID of 0.
    ''' </summary>
    <EdmScalarProperty(EntityKeyProperty:=False, IsNullable:=False)> _
    <DataMember()> _
    Public Property ProjectID() As Integer
        Get
            Return _ProjectID
        End Get
        Set(ByVal value As Integer)
            ReportPropertyChanging("ProjectID")
            _ProjectID = StructuralObject.SetValidValue(value, "ProjectID")
            ReportPropertyChanged("ProjectID")
        End Set
    End Property
    Private _ProjectID As Integer

    <EdmScalarProperty(EntityKeyProperty:=False, IsNullable:=False)> _
    <DataMember()> _
    Public Property CalculationID() As Integer
        Get
            Return _CalculationID
        End Get
        Set(ByVal value As Integer)
            ReportPropertyChanging("CalculationID")
            _CalculationID = StructuralObject.SetValidValue(value, "CalculationID")
            ReportPropertyChanged("CalculationID")
        End Set
    End Property
    Private _CalculationID As Integer

    ''' <summary>
    ''' CalculationCode is one of the non-nullable strings. Its setter passes False to
    ''' SetValidValue, which throws a ConstraintException when the value is Nothing. An empty string
    ''' still passes.
    ''' </summary>
    <EdmScalarProperty(EntityKeyProperty:=False, IsNullable:=False)> _
    <DataMember()> _
    Public Property CalculationCode() As String
        Get
            Return _CalculationCode
        End Get
        Set(ByVal value As String)
            ReportPropertyChanging("CalculationCode")
            ' The exception is thrown after ReportPropertyChanging has already run but before the
            ' field or ReportPropertyChanged is touched. Listeners may therefore see a Changing
            ' notification with no matching Changed notification.
            _CalculationCode = StructuralObject.SetValidValue(value, False, "CalculationCode")
            ReportPropertyChanged("CalculationCode")
        End Set
    End Property
    Private _CalculationCode As String

    <EdmScalarProperty(EntityKeyProperty:=False, IsNullable:=False)> _
    <DataMember()> _
    Public Property ComponentCode() As String
        Get
            Return _ComponentCode
        End Get
        Set(ByVal value As String)
            ReportPropertyChanging("ComponentCode")
            _ComponentCode = StructuralObject.SetValidValue(value, False, "ComponentCode")
            ReportPropertyChanged("ComponentCode")
        End Set
    End Property
    Private _ComponentCode As String

    <EdmScalarProperty(EntityKeyProperty:=False, IsNullable:=True)> _
    <DataMember()> _
    Public Property ComponentName() As String
        Get
            Return _ComponentName
        End Get
        Set(ByVal value As String)
            ReportPropertyChanging("ComponentName")
            _ComponentName = StructuralObject.SetValidValue(value, True, "ComponentName")
            ReportPropertyChanged("ComponentName")
        End Set
    End Property
    Private _ComponentName As String

    ''' <summary>
    ''' Because ComponentQuantity is Nullable(Of Double), Nothing (no quantity in the source row)
    ''' stays distinct from 0.0. Code that totals quantities has to choose how to treat Nothing, not
    ''' assume zero.
    ''' </summary>
    <EdmScalarProperty(EntityKeyProperty:=False, IsNullable:=True)> _
    <DataMember()> _
    Public Property ComponentQuantity() As Nullable(Of Double)
        Get
            Return _ComponentQuantity
        End Get
        Set(ByVal value As Nullable(Of Double))
            ReportPropertyChanging("ComponentQuantity")
            _ComponentQuantity = StructuralObject.SetValidValue(value, "ComponentQuantity")
            ReportPropertyChanged("ComponentQuantity")
        End Set
    End Property
    Private _ComponentQuantity As Nullable(Of Double)

    <EdmScalarProperty(EntityKeyProperty:=False, IsNullable:=True)> _
    <DataMember()> _
    Public Property ComponentUnit() As String
        Get
            Return _ComponentUnit
        End Get
        Set(ByVal value As String)
            ReportPropertyChanging("ComponentUnit")
            _ComponentUnit = StructuralObject.SetValidValue(value, True, "ComponentUnit")
            ReportPropertyChanged("ComponentUnit")
        End Set
    End Property
    Private _ComponentUnit As String

    <EdmScalarProperty(EntityKeyProperty:=False, IsNullable:=True)> _
    <DataMember()> _
    Public Property CostGroupCode() As String
        Get
            Return _CostGroupCode
        End Get
        Set(ByVal value As String)
            ReportPropertyChanging("CostGroupCode")
            _CostGroupCode = StructuralObject.SetValidValue(value, True, "CostGroupCode")
            ReportPropertyChanged("CostGroupCode")
        End Set
    End Property
    Private _CostGroupCode As String

    <EdmScalarProperty(EntityKeyProperty:=False, IsNullable:=True)> _
    <DataMember()> _
    Public Property ResourceGroupCode() As String
        Get
            Return _ResourceGroupCode
        End Get
        Set(ByVal value As String)
            ReportPropertyChanging("ResourceGroupCode")
            _ResourceGroupCode = StructuralObject.SetValidValue(value, True, "ResourceGroupCode")
            ReportPropertyChanged("ResourceGroupCode")
        End Set
    End Property
    Private _ResourceGroupCode As String

    <EdmScalarProperty(EntityKeyProperty:=False, IsNullable:=True)> _
    <DataMember()> _
    Public Property ResourceNumber() As String
        Get
            Return _ResourceNumber
        End Get
        Set(ByVal value As String)
            ReportPropertyChanging("ResourceNumber")
            _ResourceNumber = StructuralObject.SetValidValue(value, True, "ResourceNumber")
            ReportPropertyChanged("ResourceNumber")
        End Set
    End Property
    Private _ResourceNumber As String

    <EdmScalarProperty(EntityKeyProperty:=False, IsNullable:=True)> _
    <DataMember()> _
    Public Property ResourceName() As String
        Get
            Return _ResourceName
        End Get
        Set(ByVal value As String)
            ReportPropertyChanging("ResourceName")
            _ResourceName = StructuralObject.SetValidValue(value, True, "ResourceName")
            ReportPropertyChanged("ResourceName")
        End Set
    End Property
    Private _ResourceName As String

    ''' <summary>
    ''' ResourceFactor, ResourceWastePercentage, ResourcePricePerUnit and ResourceDiscountPercentage
    ''' are stored as given. No range or sign rule is applied in this class, and none of them is
    ''' combined with another value here.
    ''' </summary>
    <EdmScalarProperty(EntityKeyProperty:=False, IsNullable:=True)> _
    <DataMember()> _
    Public Property ResourceFactor() As Nullable(Of Double)
        Get
            Return _ResourceFactor
        End Get
        Set(ByVal value As Nullable(Of Double))
            ReportPropertyChanging("ResourceFactor")
            _ResourceFactor = StructuralObject.SetValidValue(value, "ResourceFactor")
            ReportPropertyChanged("ResourceFactor")
        End Set
    End Property
    Private _ResourceFactor As Nullable(Of Double)

    <EdmScalarProperty(EntityKeyProperty:=False, IsNullable:=True)> _
    <DataMember()> _
    Public Property ResourceWastePercentage() As Nullable(Of Double)
        Get
            Return _ResourceWastePercentage
        End Get
        Set(ByVal value As Nullable(Of Double))
            ReportPropertyChanging("ResourceWastePercentage")
            _ResourceWastePercentage = StructuralObject.SetValidValue(value, "ResourceWastePercentage")
            ReportPropertyChanged("ResourceWastePercentage")
        End Set
    End Property
    Private _ResourceWastePercentage As Nullable(Of Double)

    <EdmScalarProperty(EntityKeyProperty:=False, IsNullable:=True)> _
    <DataMember()> _
    Public Property ResourceUnitCode() As String
        Get
            Return _ResourceUnitCode
        End Get
        Set(ByVal value As String)
            ReportPropertyChanging("ResourceUnitCode")
            _ResourceUnitCode = StructuralObject.SetValidValue(value, True, "ResourceUnitCode")
            ReportPropertyChanged("ResourceUnitCode")
        End Set
    End Property
    Private _ResourceUnitCode As String

    <EdmScalarProperty(EntityKeyProperty:=False, IsNullable:=True)> _
    <DataMember()> _
    Public Property ResourcePricePerUnit() As Nullable(Of Double)
        Get
            Return _ResourcePricePerUnit
        End Get
        Set(ByVal value As Nullable(Of Double))
            ReportPropertyChanging("ResourcePricePerUnit")
            _ResourcePricePerUnit = StructuralObject.SetValidValue(value, "ResourcePricePerUnit")
            ReportPropertyChanged("ResourcePricePerUnit")
        End Set
    End Property
    Private _ResourcePricePerUnit As Nullable(Of Double)

    <EdmScalarProperty(EntityKeyProperty:=False, IsNullable:=True)> _
    <DataMember()> _
    Public Property ResourceDiscountPercentage() As Nullable(Of Double)
        Get
            Return _ResourceDiscountPercentage
        End Get
        Set(ByVal value As Nullable(Of Double))
            ReportPropertyChanging("ResourceDiscountPercentage")
            _ResourceDiscountPercentage = StructuralObject.SetValidValue(value, "ResourceDiscountPercentage")
            ReportPropertyChanged("ResourceDiscountPercentage")
        End Set
    End Property
    Private _ResourceDiscountPercentage As Nullable(Of Double)

    ''' <summary>
    ''' ResourceCurrency is held as free text next to ResourcePricePerUnit. Nothing here converts or
    ''' checks prices across currencies.
    ''' </summary>
    <EdmScalarProperty(EntityKeyProperty:=False, IsNullable:=True)> _
    <DataMember()> _
    Public Property ResourceCurrency() As String
        Get
            Return _ResourceCurrency
        End Get
        Set(ByVal value As String)
            ReportPropertyChanging("ResourceCurrency")
            _ResourceCurrency = StructuralObject.SetValidValue(value, True, "ResourceCurrency")
            ReportPropertyChanged("ResourceCurrency")
        End Set
    End Property
    Private _ResourceCurrency As String

    <EdmScalarProperty(EntityKeyProperty:=False, IsNullable:=True)> _
    <DataMember()> _
    Public Property GroupCode() As String
        Get
            Return _GroupCode
        End Get
        Set(ByVal value As String)
            ReportPropertyChanging("GroupCode")
            _GroupCode = StructuralObject.SetValidValue(value, True, "GroupCode")
            ReportPropertyChanged("GroupCode")
        End Set
    End Property
    Private _GroupCode As String

    ''' <summary>
    ''' ComponentID is required, while ResourceID and ResourceQuantity below are nullable. A row can
    ''' therefore identify a component without naming any resource for it.
    ''' </summary>
    <EdmScalarProperty(EntityKeyProperty:=False, IsNullable:=False)> _
    <DataMember()> _
    Public Property ComponentID() As Integer
        Get
            Return _ComponentID
        End Get
        Set(ByVal value As Integer)
            ReportPropertyChanging("ComponentID")
            _ComponentID = StructuralObject.SetValidValue(value, "ComponentID")
            ReportPropertyChanged("ComponentID")
        End Set
    End Property
    Private _ComponentID As Integer

    <EdmScalarProperty(EntityKeyProperty:=False, IsNullable:=True)> _
    <DataMember()> _
    Public Property ResourceID() As Nullable(Of Integer)
        Get
            Return _ResourceID
        End Get
        Set(ByVal value As Nullable(Of Integer))
            ReportPropertyChanging("ResourceID")
            _ResourceID = StructuralObject.SetValidValue(value, "ResourceID")
            ReportPropertyChanged("ResourceID")
        End Set
    End Property
    Private _ResourceID As Nullable(Of Integer)

    <EdmScalarProperty(EntityKeyProperty:=False, IsNullable:=True)> _
    <DataMember()> _
    Public Property ResourceQuantity() As Nullable(Of Double)
        Get
            Return _ResourceQuantity
        End Get
        Set(ByVal value As Nullable(Of Double))
            ReportPropertyChanging("ResourceQuantity")
            _ResourceQuantity = StructuralObject.SetValidValue(value, "ResourceQuantity")
            ReportPropertyChanged("ResourceQuantity")
        End Set
    End Property
    Private _ResourceQuantity As Nullable(Of Double)

    ''' <summary>
    ''' ProjectNumber and ProjectVersion are both strings and both non-nullable. Together with
    ''' ProjectID and CalculationID, they are the identifying values that the factory requires.
    ''' </summary>
    <EdmScalarProperty(EntityKeyProperty:=False, IsNullable:=False)> _
    <DataMember()> _
    Public Property ProjectNumber() As String
        Get
            Return _ProjectNumber
        End Get
        Set(ByVal value As String)
            ReportPropertyChanging("ProjectNumber")
            _ProjectNumber = StructuralObject.SetValidValue(value, False, "ProjectNumber")
            ReportPropertyChanged("ProjectNumber")
        End Set
    End Property
    Private _ProjectNumber As String

    <EdmScalarProperty(EntityKeyProperty:=False, IsNullable:=False)> _
    <DataMember()> _
    Public Property ProjectVersion() As String
        Get
            Return _ProjectVersion
        End Get
        Set(ByVal value As String)
            ReportPropertyChanging("ProjectVersion")
            _ProjectVersion = StructuralObject.SetValidValue(value, False, "ProjectVersion")
            ReportPropertyChanged("ProjectVersion")
        End Set
    End Property
    Private _ProjectVersion As String

    ''' <summary>
    ''' LocationCode is nullable on this type but declared IsNullable:=False on
    ''' fntbResourceQuantityWithLetterConnectAndPrice_Result. Code that copies values between the
    ''' two types must supply a value when moving one from here to there.
    ''' </summary>
    <EdmScalarProperty(EntityKeyProperty:=False, IsNullable:=True)> _
    <DataMember()> _
    Public Property LocationCode() As String
        Get
            Return _LocationCode
        End Get
        Set(ByVal value As String)
            ReportPropertyChanging("LocationCode")
            _LocationCode = StructuralObject.SetValidValue(value, True, "LocationCode")
            ReportPropertyChanged("LocationCode")
        End Set
    End Property
    Private _LocationCode As String

    <EdmScalarProperty(EntityKeyProperty:=False, IsNullable:=True)> _
    <DataMember()> _
    Public Property BuildingElementID() As Nullable(Of Integer)
        Get
            Return _BuildingElementID
        End Get
        Set(ByVal value As Nullable(Of Integer))
            ReportPropertyChanging("BuildingElementID")
            _BuildingElementID = StructuralObject.SetValidValue(value, "BuildingElementID")
            ReportPropertyChanged("BuildingElementID")
        End Set
    End Property
    Private _BuildingElementID As Nullable(Of Integer)

    ''' <summary>
    ''' This type names its space column SpaceID, while the other type uses Space_ID. The names have
    ''' to match the model properties exactly, so they are not interchangeable.
    ''' </summary>
    <EdmScalarProperty(EntityKeyProperty:=False, IsNullable:=True)> _
    <DataMember()> _
    Public Property SpaceID() As Nullable(Of Integer)
        Get
            Return _SpaceID
        End Get
        Set(ByVal value As Nullable(Of Integer))
            ReportPropertyChanging("SpaceID")
            _SpaceID = StructuralObject.SetValidValue(value, "SpaceID")
            ReportPropertyChanged("SpaceID")
        End Set
    End Property
    Private _SpaceID As Nullable(Of Integer)

End Class

''' <summary>
''' A second complex type in the same model namespace with the same pattern. Each row pairs a
''' resource of a calculation with its quantity, unit, price per unit, component, building element,
''' space, location and letter data. It shares several property names with the first type, but the
''' nullability rules differ for some of them.
''' </summary>
<Serializable> _
<EdmComplexType(NamespaceName:="TCMBudgetModel", Name:="fntbResourceQuantityWithLetterConnectAndPrice_Result")> _
<DataContract(IsReference:=True)> _
Public Class fntbResourceQuantityWithLetterConnectAndPrice_Result
    Inherits ComplexObject

    ''' <summary>
    ''' Requires the six properties declared IsNullable:=False, including a Short for
    ''' PricingWithResources and the non-nullable LocationCode. A Nothing for calculationCode,
    ''' resourceClass or locationCode makes the matching setter throw partway through, so the caller
    ''' gets an exception instead of an object.
    ''' </summary>
    Public Shared Function CreatefntbResourceQuantityWithLetterConnectAndPrice_Result(projectID As Integer, calculationCode As String, resourceClass As String, pricingWithResources As Short, componentID As Integer, locationCode As String) As fntbResourceQuantityWithLetterConnectAndPrice_Result
        Dim fntbResourceQuantityWithLetterConnectAndPrice_Result As New fntbResourceQuantityWithLetterConnectAndPrice_Result()
        fntbResourceQuantityWithLetterConnectAndPrice_Result.ProjectID = projectID
        fntbResourceQuantityWithLetterConnectAndPrice_Result.CalculationCode = calculationCode
        fntbResourceQuantityWithLetterConnectAndPrice_Result.ResourceClass = resourceClass
        ' Because the parameter is typed Short, callers passing an Integer need a narrowing
        ' conversion. Under Option Strict this must be explicit, and values outside Short's range
        ' throw an OverflowException at that conversion.
        fntbResourceQuantityWithLetterConnectAndPrice_Result.PricingWithResources = pricingWithResources
        fntbResourceQuantityWithLetterConnectAndPrice_Result.ComponentID = componentID
        fntbResourceQuantityWithLetterConnectAndPrice_Result.LocationCode = locationCode
        Return fntbResourceQuantityWithLetterConnectAndPrice_Result
    End Function

    <EdmScalarProperty(EntityKeyProperty:=False, IsNullable:=False)> _
    <DataMember()> _
    Public Property ProjectID() As Integer
        Get
            Return _ProjectID
        End Get
        Set(ByVal value As Integer)
            ReportPropertyChanging("ProjectID")
            _ProjectID = StructuralObject.SetValidValue(value, "ProjectID")
            ReportPropertyChanged("ProjectID")
        End Set
    End Property
    Private _ProjectID As Integer

    <EdmScalarProperty(EntityKeyProperty:=False, IsNullable:=False)> _
    <DataMember()> _
    Public Property CalculationCode() As String
        Get
            Return _CalculationCode
        End Get
        Set(ByVal value As String)
            ReportPropertyChanging("CalculationCode")
            _CalculationCode = StructuralObject.SetValidValue(value, False, "CalculationCode")
            ReportPropertyChanged("CalculationCode")
        End Set
    End Property
    Private _CalculationCode As String

    ''' <summary>
    ''' ResourceClass is a required string here, while ResourceGroup and ResourceNumber below accept
    ''' Nothing. Grouping by class is therefore the only resource grouping guaranteed to have a
    ''' value.
    ''' </summary>
    <EdmScalarProperty(EntityKeyProperty:=False, IsNullable:=False)> _
    <DataMember()> _
    Public Property ResourceClass() As String
        Get
            Return _ResourceClass
        End Get
        Set(ByVal value As String)
            ReportPropertyChanging("ResourceClass")
            _ResourceClass = StructuralObject.SetValidValue(value, False, "ResourceClass")
            ReportPropertyChanged("ResourceClass")
        End Set
    End Property
    Private _ResourceClass As String

    <EdmScalarProperty(EntityKeyProperty:=False, IsNullable:=True)> _
    <DataMember()> _
    Public Property ResourceGroup() As String
        Get
            Return _ResourceGroup
        End Get
        Set(ByVal value As String)
            ReportPropertyChanging("ResourceGroup")
            _ResourceGroup = StructuralObject.SetValidValue(value, True, "ResourceGroup")
            ReportPropertyChanged("ResourceGroup")
        End Set
    End Property
    Private _ResourceGroup As String

    <EdmScalarProperty(EntityKeyProperty:=False, IsNullable:=True)> _
    <DataMember()> _
    Public Property ResourceNumber() As String
        Get
            Return _ResourceNumber
        End Get
        Set(ByVal value As String)
            ReportPropertyChanging("ResourceNumber")
            _ResourceNumber = StructuralObject.SetValidValue(value, True, "ResourceNumber")
            ReportPropertyChanged("ResourceNumber")
        End Set
    End Property
    Private _ResourceNumber As String

    ''' <summary>
    ''' PricingWithResources is a non-nullable Short, so an unset instance reads 0. The meaning of
    ''' its values is not defined in this class.
    ''' </summary>
    <EdmScalarProperty(EntityKeyProperty:=False, IsNullable:=False)> _
    <DataMember()> _
    Public Property PricingWithResources() As Short
        Get
            Return _PricingWithResources
        End Get
        Set(ByVal value As Short)
            ReportPropertyChanging("PricingWithResources")
            _PricingWithResources = StructuralObject.SetValidValue(value, "PricingWithResources")
            ReportPropertyChanged("PricingWithResources")
        End Set
    End Property
    Private _PricingWithResources As Short

    <EdmScalarProperty(EntityKeyProperty:=False, IsNullable:=True)> _
    <DataMember()> _
    Public Property Name() As String
        Get
            Return _Name
        End Get
        Set(ByVal value As String)
            ReportPropertyChanging("Name")
            _Name = StructuralObject.SetValidValue(value, True, "Name")
            ReportPropertyChanged("Name")
        End Set
    End Property
    Private _Name As String

    ''' <summary>
    ''' Quantity, Unit and PricePerUnit are kept separate, and no total is computed here. Any of the
    ''' three may be Nothing, so a caller that multiplies Quantity by PricePerUnit must handle a
    ''' missing operand.
    ''' </summary>
    <EdmScalarProperty(EntityKeyProperty:=False, IsNullable:=True)> _
    <DataMember()> _
    Public Property Quantity() As Nullable(Of Double)
        Get
            Return _Quantity
        End Get
        Set(ByVal value As Nullable(Of Double))
            ReportPropertyChanging("Quantity")
            _Quantity = StructuralObject.SetValidValue(value, "Quantity")
            ReportPropertyChanged("Quantity")
        End Set
    End Property
    Private _Quantity As Nullable(Of Double)

    <EdmScalarProperty(EntityKeyProperty:=False, IsNullable:=True)> _
    <DataMember()> _
    Public Property Unit() As String
        Get
            Return _Unit
        End Get
        Set(ByVal value As String)
            ReportPropertyChanging("Unit")
            _Unit = StructuralObject.SetValidValue(value, True, "Unit")
            ReportPropertyChanged("Unit")
        End Set
    End Property
    Private _Unit As String

    <EdmScalarProperty(EntityKeyProperty:=False, IsNullable:=True)> _
    <DataMember()> _
    Public Property PricePerUnit() As Nullable(Of Double)
        Get
            Return _PricePerUnit
        End Get
        Set(ByVal value As Nullable(Of Double))
            ReportPropertyChanging("PricePerUnit")
            _PricePerUnit = StructuralObject.SetValidValue(value, "PricePerUnit")
            ReportPropertyChanged("PricePerUnit")
        End Set
    End Property
    Private _PricePerUnit As Nullable(Of Double)

    <EdmScalarProperty(EntityKeyProperty:=False, IsNullable:=False)> _
    <DataMember()> _
    Public Property ComponentID() As Integer
        Get
            Return _ComponentID
        End Get
        Set(ByVal value As Integer)
            ReportPropertyChanging("ComponentID")
            _ComponentID = StructuralObject.SetValidValue(value, "ComponentID")
            ReportPropertyChanged("ComponentID")
        End Set
    End Property
    Private _ComponentID As Integer

    ''' <summary>
    ''' Component and BuildingElement hold text that travels with ComponentID and BuildingElementID.
    ''' The IDs are the values to use for joins, and the text is not checked against them.
    ''' </summary>
    <EdmScalarProperty(EntityKeyProperty:=False, IsNullable:=True)> _
    <DataMember()> _
    Public Property Component() As String
        Get
            Return _Component
        End Get
        Set(ByVal value As String)
            ReportPropertyChanging("Component")
            _Component = StructuralObject.SetValidValue(value, True, "Component")
            ReportPropertyChanged("Component")
        End Set
    End Property
    Private _Component As String

    <EdmScalarProperty(EntityKeyProperty:=False, IsNullable:=True)> _
    <DataMember()> _
    Public Property BuildingElementID() As Nullable(Of Integer)
        Get
            Return _BuildingElementID
        End Get
        Set(ByVal value As Nullable(Of Integer))
            ReportPropertyChanging("BuildingElementID")
            _BuildingElementID = StructuralObject.SetValidValue(value, "BuildingElementID")
            ReportPropertyChanged("BuildingElementID")
        End Set
    End Property
    Private _BuildingElementID As Nullable(Of Integer)

    <EdmScalarProperty(EntityKeyProperty:=False, IsNullable:=True)> _
    <DataMember()> _
    Public Property BuildingElement() As String
        Get
            Return _BuildingElement
        End Get
        Set(ByVal value As String)
            ReportPropertyChanging("BuildingElement")
            _BuildingElement = StructuralObject.SetValidValue(value, True, "BuildingElement")
            ReportPropertyChanged("BuildingElement")
        End Set
    End Property
    Private _BuildingElement As String

    <EdmScalarProperty(EntityKeyProperty:=False, IsNullable:=True)> _
    <DataMember()> _
    Public Property SpaceCode() As String
        Get
            Return _SpaceCode
        End Get
        Set(ByVal value As String)
            ReportPropertyChanging("SpaceCode")
            _SpaceCode = StructuralObject.SetValidValue(value, True, "SpaceCode")
            ReportPropertyChanged("SpaceCode")
        End Set
    End Property
    Private _SpaceCode As String

    ''' <summary>
    ''' Unlike the first type, this LocationCode passes False to SetValidValue. Assigning Nothing
    ''' throws a ConstraintException, both in the factory and during data contract deserialization,
    ''' which writes DataMember properties through their setters.
    ''' </summary>
    <EdmScalarProperty(EntityKeyProperty:=False, IsNullable:=False)> _
    <DataMember()> _
    Public Property LocationCode() As String
        Get
            Return _LocationCode
        End Get
        Set(ByVal value As String)
            ReportPropertyChanging("LocationCode")
            _LocationCode = StructuralObject.SetValidValue(value, False, "LocationCode")
            ReportPropertyChanged("LocationCode")
        End Set
    End Property
    Private _LocationCode As String

    <EdmScalarProperty(EntityKeyProperty:=False, IsNullable:=True)> _
    <DataMember()> _
    Public Property LetterCode() As String
        Get
            Return _LetterCode
        End Get
        Set(ByVal value As String)
            ReportPropertyChanging("LetterCode")
            _LetterCode = StructuralObject.SetValidValue(value, True, "LetterCode")
            ReportPropertyChanged("LetterCode")
        End Set
    End Property
    Private _LetterCode As String

    ''' <summary>
    ''' ProjectLetterLibraryID is nullable, so a row can carry a LetterCode without a library ID, or
    ''' have neither.
    ''' </summary>
    <EdmScalarProperty(EntityKeyProperty:=False, IsNullable:=True)> _
    <DataMember()> _
    Public Property ProjectLetterLibraryID() As Nullable(Of Integer)
        Get
            Return _ProjectLetterLibraryID
        End Get
        Set(ByVal value As Nullable(Of Integer))
            ReportPropertyChanging("ProjectLetterLibraryID")
            _ProjectLetterLibraryID = StructuralObject.SetValidValue(value, "ProjectLetterLibraryID")
            ReportPropertyChanged("ProjectLetterLibraryID")
        End Set
    End Property
    Private _ProjectLetterLibraryID As Nullable(Of Integer)

    <EdmScalarProperty(EntityKeyProperty:=False, IsNullable:=True)> _
    <DataMember()> _
    Public Property UserName() As String
        Get
            Return _UserName
        End Get
        Set(ByVal value As String)
            ReportPropertyChanging("UserName")
            _UserName = StructuralObject.SetValidValue(value, True, "UserName")
            ReportPropertyChanged("UserName")
        End Set
    End Property
    Private _UserName As String

    ''' <summary>
    ''' CreateTime is passed through as given. No time zone or Kind normalization happens in this
    ''' setter.
    ''' </summary>
    <EdmScalarProperty(EntityKeyProperty:=False, IsNullable:=True)> _
    <DataMember()> _
    Public Property CreateTime() As Nullable(Of Date)
        Get
            Return _CreateTime
        End Get
        Set(ByVal value As Nullable(Of Date))
            ReportPropertyChanging("CreateTime")
            _CreateTime = StructuralObject.SetValidValue(value, "CreateTime")
            ReportPropertyChanged("CreateTime")
        End Set
    End Property
    Private _CreateTime As Nullable(Of Date)

    ''' <summary>
    ''' The underscore in Space_ID is part of the mapped name and must stay in step with the model
    ''' property of the same name. Otherwise rows will not materialize into this property.
    ''' </summary>
    <EdmScalarProperty(EntityKeyProperty:=False, IsNullable:=True)> _
    <DataMember()> _
    Public Property Space_ID() As Nullable(Of Integer)
        Get
            Return _Space_ID
        End Get
        Set(ByVal value As Nullable(Of Integer))
            ReportPropertyChanging("Space_ID")
            _Space_ID = StructuralObject.SetValidValue(value, "Space_ID")
            ReportPropertyChanged("Space_ID")
        End Set
    End Property
    Private _Space_ID As Nullable(Of Integer)

End Class

End Namespace
