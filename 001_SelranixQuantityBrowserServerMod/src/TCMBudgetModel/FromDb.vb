' Defines two Entity Framework entity classes in the TCMBudgetModel conceptual model: one for a
' resource quantity linked to a letter code, and one for a schedule cost item. Both derive from
' EntityObject, so every property setter sends change events to the object context's change
' tracker around the assignment. Both pass values through StructuralObject.SetValidValue, which
' enforces the nullability declared on the EdmScalarProperty attribute. Each class has a Create
' factory whose parameters are the non-nullable properties. Setters on key properties skip both
' the notifications and the assignment when the new value equals the current one; other setters
' always run them.
Imports System.Data.Objects.DataClasses
Imports System.Runtime.Serialization

Namespace TCMBudgetModel
''' <summary>
''' The entity key is the combination of the five properties marked EntityKeyProperty:=True:
''' ProjectID, CalculationCode, ComponentID, LocationCode and PricingWithResources. Two instances
''' that agree on all five are the same entity to the context, even if their other columns differ.
''' The Serializable attribute allows binary serialization. DataContract with IsReference:=True
''' makes the data contract serializer keep object identity, so a shared instance is written once
''' and referenced after that.
''' </summary>
<Serializable()>
<EdmEntityType(NamespaceName:="TCMBudgetModel", Name:="QResourceQuantityWithLetterConnect")>
<DataContract(IsReference:=True)>
Public Class QResourceQuantityWithLetterConnect
    Inherits EntityObject

    #Region "Factory Method"

    ''' <summary>
    ''' Create a new QResourceQuantityWithLetterConnect object.
    ''' </summary>
    ''' <param name="projectID">Initial value of the ProjectID property.</param>
    ''' <param name="calculationCode">Initial value of the CalculationCode property.</param>
    ''' <param name="componentID">Initial value of the ComponentID property.</param>
    ''' <param name="locationCode">Initial value of the LocationCode property.</param>
    ''' <param name="pricingWithResources">Initial value of the PricingWithResources property.</param>
    Public Shared Function CreateQResourceQuantityWithLetterConnect(projectID As Integer, calculationCode As String, componentID As Integer, locationCode As String, pricingWithResources As Short) As QResourceQuantityWithLetterConnect
        ' Each value goes through its property setter, not the backing field, so the null check on
        ' the two key strings runs here. A Nothing calculationCode or locationCode therefore fails
        ' during construction instead of at save time. The returned object belongs to no context
        ' until the caller attaches or adds it. The properties the factory does not set keep their
        ' defaults: Nothing for strings and nullable types.
        Dim resourceQuantity As New QResourceQuantityWithLetterConnect()
        resourceQuantity.ProjectID = projectID
        resourceQuantity.CalculationCode = calculationCode
        resourceQuantity.ComponentID = componentID
        resourceQuantity.LocationCode = locationCode
        resourceQuantity.PricingWithResources = pricingWithResources
        Return resourceQuantity
    End Function

    #End Region

    #Region "Primitive Properties"

    ''' <summary>
    ''' No Metadata Documentation available.
    ''' </summary>
    <EdmScalarProperty(EntityKeyProperty:=True, IsNullable:=False)>
    <DataMember()>
    Public Property ProjectID As Integer
        Get
            ' Returns the backing field directly; reading a property never triggers change
            ' tracking.
            Return _ProjectID
        End Get
        Set
            ' Only key setters have this equality guard, which keeps the change events off when
            ' the same key value is assigned again. For example, a new instance already holds
            ' ProjectID 0, so calling the factory with projectID 0 raises no events and leaves the
            ' field as it was. Changing a key value on an entity the context already tracks, other
            ' than a newly added one, is rejected by the change tracker in ReportPropertyChanging.
            If _ProjectID <> value Then
                ' ReportPropertyChanging must come before the field changes so the tracker can
                ' record the original value. ReportPropertyChanged must come after, so listeners
                ' see the new one. The same order appears in every setter of both classes.
                ReportPropertyChanging("ProjectID")
                ' For a non-nullable value type, SetValidValue returns the value unchanged. The
                ' call is kept so that every property goes through the same validation path.
                _ProjectID = StructuralObject.SetValidValue(value, "ProjectID")
                ReportPropertyChanged("ProjectID")
            End If
        End Set
    End Property
    ''' <summary>
    ''' Backing field that holds the current value. It defaults to 0 until the factory or the
    ''' materializer assigns it.
    ''' </summary>
    Private _ProjectID As Integer

    ''' <summary>
    ''' No Metadata Documentation available.
    ''' </summary>
    <EdmScalarProperty(EntityKeyProperty:=True, IsNullable:=False)>
    <DataMember()>
    Public Property CalculationCode As String
        Get
            Return _CalculationCode
        End Get
        Set
            ' VB's <> on strings treats Nothing and an empty string as equal. On a new instance,
            ' where the field is Nothing, assigning "" therefore skips the whole block and the
            ' field stays Nothing. Assigning "A" differs and goes through.
            If _CalculationCode <> value Then
                ReportPropertyChanging("CalculationCode")
                ' The False argument declares the column non-nullable, so SetValidValue raises a
                ' constraint exception on Nothing. An empty string is accepted.
                _CalculationCode = StructuralObject.SetValidValue(value, False, "CalculationCode")
                ReportPropertyChanged("CalculationCode")
            End If
        End Set
    End Property
    Private _CalculationCode As String

    ''' <summary>
    ''' No Metadata Documentation available.
    ''' </summary>
    <EdmScalarProperty(EntityKeyProperty:=False, IsNullable:=True)>
    <DataMember()>
    Public Property ResourceClass As String
        Get
            Return _ResourceClass
        End Get
        Set
            ' Non-key setters have no equality guard. Every assignment, including one that repeats
            ' the current value, is reported to the change tracker.
            ReportPropertyChanging("ResourceClass")
            ' The True argument marks the string as nullable, so Nothing is stored as is and no
            ' exception is raised. The same pattern applies to every optional string below.
            _ResourceClass = StructuralObject.SetValidValue(value, True, "ResourceClass")
            ReportPropertyChanged("ResourceClass")
        End Set
    End Property
    Private _ResourceClass As String

    ''' <summary>
    ''' No Metadata Documentation available.
    ''' </summary>
    <EdmScalarProperty(EntityKeyProperty:=False, IsNullable:=True)>
    <DataMember()>
    Public Property ResourceGroup As String
        Get
            Return _ResourceGroup
        End Get
        Set
            ReportPropertyChanging("ResourceGroup")
            _ResourceGroup = StructuralObject.SetValidValue(value, True, "ResourceGroup")
            ReportPropertyChanged("ResourceGroup")
        End Set
    End Property
    Private _ResourceGroup As String

    ''' <summary>
    ''' No Metadata Documentation available.
    ''' </summary>
    <EdmScalarProperty(EntityKeyProperty:=False, IsNullable:=True)>
    <DataMember()>
    Public Property ResourceNumber As String
        Get
            Return _ResourceNumber
        End Get
        Set
            ReportPropertyChanging("ResourceNumber")
            _ResourceNumber = StructuralObject.SetValidValue(value, True, "ResourceNumber")
            ReportPropertyChanged("ResourceNumber")
        End Set
    End Property
    Private _ResourceNumber As String

    ''' <summary>
    ''' No Metadata Documentation available.
    ''' </summary>
    <EdmScalarProperty(EntityKeyProperty:=False, IsNullable:=True)>
    <DataMember()>
    Public Property Name As String
        Get
            Return _Name
        End Get
        Set
            ReportPropertyChanging("Name")
            _Name = StructuralObject.SetValidValue(value, True, "Name")
            ReportPropertyChanged("Name")
        End Set
    End Property
    Private _Name As String

    ''' <summary>
    ''' No Metadata Documentation available.
    ''' </summary>
    <EdmScalarProperty(EntityKeyProperty:=False, IsNullable:=True)>
    <DataMember()>
    Public Property Quantity As Double?
        Get
            ' Nothing here means no quantity was recorded. This differs from 0, which is a real
            ' quantity.
            Return _Quantity
        End Get
        Set
            ReportPropertyChanging("Quantity")
            ' The Double? overload of SetValidValue passes both Nothing and numbers through
            ' unchanged. The column allows nulls, so there is nothing to reject.
            _Quantity = StructuralObject.SetValidValue(value, "Quantity")
            ReportPropertyChanged("Quantity")
        End Set
    End Property
    Private _Quantity As Double?

    ''' <summary>
    ''' No Metadata Documentation available.
    ''' </summary>
    <EdmScalarProperty(EntityKeyProperty:=False, IsNullable:=True)>
    <DataMember()>
    Public Property Unit As String
        Get
            Return _Unit
        End Get
        Set
            ReportPropertyChanging("Unit")
            _Unit = StructuralObject.SetValidValue(value, True, "Unit")
            ReportPropertyChanged("Unit")
        End Set
    End Property
    Private _Unit As String

    ''' <summary>
    ''' No Metadata Documentation available.
    ''' </summary>
    <EdmScalarProperty(EntityKeyProperty:=True, IsNullable:=False)>
    <DataMember()>
    Public Property ComponentID As Integer
        Get
            Return _ComponentID
        End Get
        Set
            ' ComponentID is part of the composite key, so it shares the equality guard and the
            ' restrictions on changing a tracked key that apply to ProjectID.
            If _ComponentID <> value Then
                ReportPropertyChanging("ComponentID")
                _ComponentID = StructuralObject.SetValidValue(value, "ComponentID")
                ReportPropertyChanged("ComponentID")
            End If
        End Set
    End Property
    Private _ComponentID As Integer

    ''' <summary>
    ''' No Metadata Documentation available.
    ''' </summary>
    <EdmScalarProperty(EntityKeyProperty:=False, IsNullable:=True)>
    <DataMember()>
    Public Property Component As String
        Get
            Return _Component
        End Get
        Set
            ReportPropertyChanging("Component")
            _Component = StructuralObject.SetValidValue(value, True, "Component")
            ReportPropertyChanged("Component")
        End Set
    End Property
    Private _Component As String

    ''' <summary>
    ''' No Metadata Documentation available.
    ''' </summary>
    <EdmScalarProperty(EntityKeyProperty:=False, IsNullable:=True)>
    <DataMember()>
    Public Property BuildingElementID As Integer?
        Get
            ' BuildingElementID is a nullable integer stored next to the BuildingElement string.
            ' This class holds no navigation property between the two, and nothing here keeps them
            ' consistent.
            Return _BuildingElementID
        End Get
        Set
            ReportPropertyChanging("BuildingElementID")
            _BuildingElementID = StructuralObject.SetValidValue(value, "BuildingElementID")
            ReportPropertyChanged("BuildingElementID")
        End Set
    End Property
    Private _BuildingElementID As Integer?

    ''' <summary>
    ''' No Metadata Documentation available.
    ''' </summary>
    <EdmScalarProperty(EntityKeyProperty:=False, IsNullable:=True)>
    <DataMember()>
    Public Property BuildingElement As String
        Get
            Return _BuildingElement
        End Get
        Set
            ReportPropertyChanging("BuildingElement")
            _BuildingElement = StructuralObject.SetValidValue(value, True, "BuildingElement")
            ReportPropertyChanged("BuildingElement")
        End Set
    End Property
    Private _BuildingElement As String

    ''' <summary>
    ''' No Metadata Documentation available.
    ''' </summary>
    <EdmScalarProperty(EntityKeyProperty:=False, IsNullable:=True)>
    <DataMember()>
    Public Property SpaceCode As String
        Get
            Return _SpaceCode
        End Get
        Set
            ReportPropertyChanging("SpaceCode")
            _SpaceCode = StructuralObject.SetValidValue(value, True, "SpaceCode")
            ReportPropertyChanged("SpaceCode")
        End Set
    End Property
    Private _SpaceCode As String

    ''' <summary>
    ''' No Metadata Documentation available.
    ''' </summary>
    <EdmScalarProperty(EntityKeyProperty:=True, IsNullable:=False)>
    <DataMember()>
    Public Property LocationCode As String
        Get
            Return _LocationCode
        End Get
        Set
            ' LocationCode is both a key and a non-nullable string. The rules about Nothing versus
            ' "" and about the False flag described for CalculationCode apply here too.
            If _LocationCode <> value Then
                ReportPropertyChanging("LocationCode")
                _LocationCode = StructuralObject.SetValidValue(value, False, "LocationCode")
                ReportPropertyChanged("LocationCode")
            End If
        End Set
    End Property
    Private _LocationCode As String

    ''' <summary>
    ''' No Metadata Documentation available.
    ''' </summary>
    <EdmScalarProperty(EntityKeyProperty:=False, IsNullable:=True)>
    <DataMember()>
    Public Property LetterCode As String
        Get
            Return _LetterCode
        End Get
        Set
            ReportPropertyChanging("LetterCode")
            _LetterCode = StructuralObject.SetValidValue(value, True, "LetterCode")
            ReportPropertyChanged("LetterCode")
        End Set
    End Property
    Private _LetterCode As String

    ''' <summary>
    ''' No Metadata Documentation available.
    ''' </summary>
    <EdmScalarProperty(EntityKeyProperty:=False, IsNullable:=True)>
    <DataMember()>
    Public Property ProjectLetterLibraryID As Integer?
        Get
            ' ProjectLetterLibraryID is optional in this class. QScheduleCostItem has a
            ' similar-looking ProjektiLitteraNimikkeisto_ID that is a required key, so the two
            ' classes treat related columns differently.
            Return _ProjectLetterLibraryID
        End Get
        Set
            ReportPropertyChanging("ProjectLetterLibraryID")
            _ProjectLetterLibraryID = StructuralObject.SetValidValue(value, "ProjectLetterLibraryID")
            ReportPropertyChanged("ProjectLetterLibraryID")
        End Set
    End Property
    Private _ProjectLetterLibraryID As Integer?

    ''' <summary>
    ''' No Metadata Documentation available.
    ''' </summary>
    <EdmScalarProperty(EntityKeyProperty:=False, IsNullable:=True)>
    <DataMember()>
    Public Property UserName As String
        Get
            ' UserName is optional and outside the key here. In QScheduleCostItem the same name is
            ' a required key column.
            Return _UserName
        End Get
        Set
            ReportPropertyChanging("UserName")
            _UserName = StructuralObject.SetValidValue(value, True, "UserName")
            ReportPropertyChanged("UserName")
        End Set
    End Property
    Private _UserName As String

    ''' <summary>
    ''' No Metadata Documentation available.
    ''' </summary>
    <EdmScalarProperty(EntityKeyProperty:=False, IsNullable:=True)>
    <DataMember()>
    Public Property CreateTime As Date?
        Get
            Return _CreateTime
        End Get
        Set
            ReportPropertyChanging("CreateTime")
            ' SetValidValue stores the Date? unchanged, with no conversion of time zone or kind.
            ' The value is kept as the caller supplied it.
            _CreateTime = StructuralObject.SetValidValue(value, "CreateTime")
            ReportPropertyChanged("CreateTime")
        End Set
    End Property
    Private _CreateTime As Date?

    ''' <summary>
    ''' No Metadata Documentation available.
    ''' </summary>
    <EdmScalarProperty(EntityKeyProperty:=False, IsNullable:=True)>
    <DataMember()>
    Public Property Space_ID As Integer?
        Get
            Return _Space_ID
        End Get
        Set
            ReportPropertyChanging("Space_ID")
            _Space_ID = StructuralObject.SetValidValue(value, "Space_ID")
            ReportPropertyChanged("Space_ID")
        End Set
    End Property
    Private _Space_ID As Integer?

    ''' <summary>
    ''' No Metadata Documentation available.
    ''' </summary>
    <EdmScalarProperty(EntityKeyProperty:=True, IsNullable:=False)>
    <DataMember()>
    Public Property PricingWithResources As Short
        Get
            Return _PricingWithResources
        End Get
        Set
            ' PricingWithResources is a Short key. A Short or Integer passed to the factory must
            ' be within the Short range, -32768 to 32767, or the conversion fails before this
            ' setter runs.
            If _PricingWithResources <> value Then
                ReportPropertyChanging("PricingWithResources")
                _PricingWithResources = StructuralObject.SetValidValue(value, "PricingWithResources")
                ReportPropertyChanged("PricingWithResources")
            End If
        End Set
    End Property
    Private _PricingWithResources As Short

    #End Region

End Class
End Namespace

Namespace TCMBudgetModel
''' <summary>
''' The key combines nine properties: Quantity, LocationCode, CalculationCode, Component_ID,
''' ScheduleQuantity, UserName, LetterCode, ProjektiLitteraNimikkeisto_ID and LetterConnect_ID. Two
''' of these, Quantity and ScheduleQuantity, are Doubles. Identity therefore depends on exact
''' floating-point equality, so 0.1+0.2 and 0.3 produce different keys. Serialization attributes
''' behave as in QResourceQuantityWithLetterConnect.
''' </summary>
<Serializable()>
<EdmEntityType(NamespaceName:="TCMBudgetModel", Name:="QScheduleCostItem")>
<DataContract(IsReference:=True)>
Public Class QScheduleCostItem
    Inherits EntityObject

    #Region "Factory Method"

    ''' <summary>
    ''' Create a new QScheduleCostItem object.
    ''' </summary>
    ''' <param name="quantity">Initial value of the Quantity property.</param>
    ''' <param name="locationCode">Initial value of the LocationCode property.</param>
    ''' <param name="calculationCode">Initial value of the CalculationCode property.</param>
    ''' <param name="component_ID">Initial value of the Component_ID property.</param>
    ''' <param name="sumQuantity">Initial value of the SumQuantity property.</param>
    ''' <param name="scheduleQuantity">Initial value of the ScheduleQuantity property.</param>
    ''' <param name="userName">Initial value of the UserName property.</param>
    ''' <param name="letterCode">Initial value of the LetterCode property.</param>
    ''' <param name="projektiLitteraNimikkeisto_ID">Initial value of the ProjektiLitteraNimikkeisto_ID property.</param>
    ''' <param name="letterConnect_ID">Initial value of the LetterConnect_ID property.</param>
    Public Shared Function CreateQScheduleCostItem(quantity As Double, locationCode As String, calculationCode As String, component_ID As Integer, sumQuantity As Short, scheduleQuantity As Double, userName As String, letterCode As String, projektiLitteraNimikkeisto_ID As Integer, letterConnect_ID As Guid) As QScheduleCostItem
        ' The ten parameters are the nine key properties plus SumQuantity, the only non-key
        ' property declared non-nullable. Every other property starts as Nothing. Passing Nothing
        ' for locationCode, calculationCode, userName or letterCode raises a constraint exception
        ' inside the matching setter.
        Dim costItem As New QScheduleCostItem()
        costItem.Quantity = quantity
        costItem.LocationCode = locationCode
        costItem.CalculationCode = calculationCode
        costItem.Component_ID = component_ID
        costItem.SumQuantity = sumQuantity
        costItem.ScheduleQuantity = scheduleQuantity
        costItem.UserName = userName
        costItem.LetterCode = letterCode
        costItem.ProjektiLitteraNimikkeisto_ID = projektiLitteraNimikkeisto_ID
        costItem.LetterConnect_ID = letterConnect_ID
        Return costItem
    End Function

    #End Region

    #Region "Primitive Properties"

    ''' <summary>
    ''' No Metadata Documentation available.
    ''' </summary>
    <EdmScalarProperty(EntityKeyProperty:=True, IsNullable:=False)>
    <DataMember()>
    Public Property Quantity As Double
        Get
            Return _Quantity
        End Get
        Set
            ' With Doubles, the guard compares values exactly. NaN is never equal to itself, so
            ' assigning NaN over NaN still raises the change events. Assigning 2.0 over 2.0 raises
            ' none.
            If _Quantity <> value Then
                ReportPropertyChanging("Quantity")
                _Quantity = StructuralObject.SetValidValue(value, "Quantity")
                ReportPropertyChanged("Quantity")
            End If
        End Set
    End Property
    ''' <summary>
    ''' Backing field for a key component. It defaults to 0.0, which already equals a factory
    ''' argument of 0.0, so that assignment is skipped.
    ''' </summary>
    Private _Quantity As Double

    ''' <summary>
    ''' No Metadata Documentation available.
    ''' </summary>
    <EdmScalarProperty(EntityKeyProperty:=True, IsNullable:=False)>
    <DataMember()>
    Public Property LocationCode As String
        Get
            Return _LocationCode
        End Get
        Set
            If _LocationCode <> value Then
                ReportPropertyChanging("LocationCode")
                ' This follows the same non-nullable key pattern as LocationCode in the other
                ' class, so Nothing is rejected and "" over Nothing is skipped.
                _LocationCode = StructuralObject.SetValidValue(value, False, "LocationCode")
                ReportPropertyChanged("LocationCode")
            End If
        End Set
    End Property
    Private _LocationCode As String

    ''' <summary>
    ''' No Metadata Documentation available.
    ''' </summary>
    <EdmScalarProperty(EntityKeyProperty:=False, IsNullable:=True)>
    <DataMember()>
    Public Property SpaceCode As String
        Get
            Return _SpaceCode
        End Get
        Set
            ReportPropertyChanging("SpaceCode")
            _SpaceCode = StructuralObject.SetValidValue(value, True, "SpaceCode")
            ReportPropertyChanged("SpaceCode")
        End Set
    End Property
    Private _SpaceCode As String

    ''' <summary>
    ''' No Metadata Documentation available.
    ''' </summary>
    <EdmScalarProperty(EntityKeyProperty:=False, IsNullable:=True)>
    <DataMember()>
    Public Property BuildingElement As String
        Get
            Return _BuildingElement
        End Get
        Set
            ReportPropertyChanging("BuildingElement")
            _BuildingElement = StructuralObject.SetValidValue(value, True, "BuildingElement")
            ReportPropertyChanged("BuildingElement")
        End Set
    End Property
    Private _BuildingElement As String

    ''' <summary>
    ''' No Metadata Documentation available.
    ''' </summary>
    <EdmScalarProperty(EntityKeyProperty:=True, IsNullable:=False)>
    <DataMember()>
    Public Property CalculationCode As String
        Get
            Return _CalculationCode
        End Get
        Set
            If _CalculationCode <> value Then
                ReportPropertyChanging("CalculationCode")
                _CalculationCode = StructuralObject.SetValidValue(value, False, "CalculationCode")
                ReportPropertyChanged("CalculationCode")
            End If
        End Set
    End Property
    Private _CalculationCode As String

    ''' <summary>
    ''' No Metadata Documentation available.
    ''' </summary>
    <EdmScalarProperty(EntityKeyProperty:=True, IsNullable:=False)>
    <DataMember()>
    Public Property Component_ID As Integer
        Get
            Return _Component_ID
        End Get
        Set
            If _Component_ID <> value Then
                ReportPropertyChanging("Component_ID")
                ' Unlike ComponentID in the other class, the name here has an underscore. The code
                ' links nothing between the two properties.
                _Component_ID = StructuralObject.SetValidValue(value, "Component_ID")
                ReportPropertyChanged("Component_ID")
            End If
        End Set
    End Property
    Private _Component_ID As Integer

    ''' <summary>
    ''' No Metadata Documentation available.
    ''' </summary>
    <EdmScalarProperty(EntityKeyProperty:=False, IsNullable:=True)>
    <DataMember()>
    Public Property ComponentCode As String
        Get
            ' ComponentCode, ComponentName and ComponentUnit are optional descriptive columns.
            ' Since they are outside the key, changing them on a tracked entity is allowed and
            ' reported on every assignment.
            Return _ComponentCode
        End Get
        Set
            ReportPropertyChanging("ComponentCode")
            _ComponentCode = StructuralObject.SetValidValue(value, True, "ComponentCode")
            ReportPropertyChanged("ComponentCode")
        End Set
    End Property
    Private _ComponentCode As String

    ''' <summary>
    ''' No Metadata Documentation available.
    ''' </summary>
    <EdmScalarProperty(EntityKeyProperty:=False, IsNullable:=True)>
    <DataMember()>
    Public Property ComponentName As String
        Get
            Return _ComponentName
        End Get
        Set
            ReportPropertyChanging("ComponentName")
            _ComponentName = StructuralObject.SetValidValue(value, True, "ComponentName")
            ReportPropertyChanged("ComponentName")
        End Set
    End Property
    Private _ComponentName As String

    ''' <summary>
    ''' No Metadata Documentation available.
    ''' </summary>
    <EdmScalarProperty(EntityKeyProperty:=False, IsNullable:=True)>
    <DataMember()>
    Public Property ComponentUnit As String
        Get
            Return _ComponentUnit
        End Get
        Set
            ReportPropertyChanging("ComponentUnit")
            _ComponentUnit = StructuralObject.SetValidValue(value, True, "ComponentUnit")
            ReportPropertyChanged("ComponentUnit")
        End Set
    End Property
    Private _ComponentUnit As String

    ''' <summary>
    ''' No Metadata Documentation available.
    ''' </summary>
    <EdmScalarProperty(EntityKeyProperty:=False, IsNullable:=False)>
    <DataMember()>
    Public Property SumQuantity As Short
        Get
            Return _SumQuantity
        End Get
        Set
            ' SumQuantity is declared non-nullable but is not a key, so it has no equality guard.
            ' A Short cannot hold Nothing, so SetValidValue never rejects a value here.
            ReportPropertyChanging("SumQuantity")
            _SumQuantity = StructuralObject.SetValidValue(value, "SumQuantity")
            ReportPropertyChanged("SumQuantity")
        End Set
    End Property
    ''' <summary>
    ''' Defaults to 0 until the factory assigns it. The factory always assigns it, so its events
    ''' always fire during construction.
    ''' </summary>
    Private _SumQuantity As Short

    ''' <summary>
    ''' No Metadata Documentation available.
    ''' </summary>
    <EdmScalarProperty(EntityKeyProperty:=False, IsNullable:=True)>
    <DataMember()>
    Public Property StartDate As Date?
        Get
            Return _StartDate
        End Get
        Set
            ReportPropertyChanging("StartDate")
            ' StartDate and EndDate are set independently. Nothing in this class requires EndDate
            ' to be on or after StartDate, or requires both to be present together.
            _StartDate = StructuralObject.SetValidValue(value, "StartDate")
            ReportPropertyChanged("StartDate")
        End Set
    End Property
    Private _StartDate As Date?

    ''' <summary>
    ''' No Metadata Documentation available.
    ''' </summary>
    <EdmScalarProperty(EntityKeyProperty:=False, IsNullable:=True)>
    <DataMember()>
    Public Property EndDate As Date?
        Get
            Return _EndDate
        End Get
        Set
            ReportPropertyChanging("EndDate")
            _EndDate = StructuralObject.SetValidValue(value, "EndDate")
            ReportPropertyChanged("EndDate")
        End Set
    End Property
    Private _EndDate As Date?

    ''' <summary>
    ''' No Metadata Documentation available.
    ''' </summary>
    <EdmScalarProperty(EntityKeyProperty:=True, IsNullable:=False)>
    <DataMember()>
    Public Property ScheduleQuantity As Double
        Get
            Return _ScheduleQuantity
        End Get
        Set
            ' ScheduleQuantity is a Double key, and it follows the same exact-equality rule as
            ' Quantity. A recomputed value that differs only in the last bit counts as a new key
            ' value.
            If _ScheduleQuantity <> value Then
                ReportPropertyChanging("ScheduleQuantity")
                _ScheduleQuantity = StructuralObject.SetValidValue(value, "ScheduleQuantity")
                ReportPropertyChanged("ScheduleQuantity")
            End If
        End Set
    End Property
    Private _ScheduleQuantity As Double

    ''' <summary>
    ''' No Metadata Documentation available.
    ''' </summary>
    <EdmScalarProperty(EntityKeyProperty:=False, IsNullable:=True)>
    <DataMember()>
    Public Property CreateTime As Date?
        Get
            Return _CreateTime
        End Get
        Set
            ReportPropertyChanging("CreateTime")
            ' CreateTime is optional and is never filled in automatically by this class. A caller
            ' that wants it must assign it.
            _CreateTime = StructuralObject.SetValidValue(value, "CreateTime")
            ReportPropertyChanged("CreateTime")
        End Set
    End Property
    Private _CreateTime As Date?

    ''' <summary>
    ''' No Metadata Documentation available.
    ''' </summary>
    <EdmScalarProperty(EntityKeyProperty:=True, IsNullable:=False)>
    <DataMember()>
    Public Property UserName As String
        Get
            Return _UserName
        End Get
        Set
            ' UserName is a non-nullable key column in this class, so a cost item cannot exist
            ' without one. Assigning "" over an initial Nothing leaves the field Nothing, as
            ' described for string keys above.
            If _UserName <> value Then
                ReportPropertyChanging("UserName")
                _UserName = StructuralObject.SetValidValue(value, False, "UserName")
                ReportPropertyChanged("UserName")
            End If
        End Set
    End Property
    Private _UserName As String

    ''' <summary>
    ''' No Metadata Documentation available.
    ''' </summary>
    <EdmScalarProperty(EntityKeyProperty:=True, IsNullable:=False)>
    <DataMember()>
    Public Property LetterCode As String
        Get
            Return _LetterCode
        End Get
        Set
            If _LetterCode <> value Then
                ReportPropertyChanging("LetterCode")
                ' LetterCode is required here, while the other class stores a nullable LetterCode.
                ' Copying a Nothing LetterCode from one class into this one fails in
                ' SetValidValue.
                _LetterCode = StructuralObject.SetValidValue(value, False, "LetterCode")
                ReportPropertyChanged("LetterCode")
            End If
        End Set
    End Property
    Private _LetterCode As String

    ''' <summary>
    ''' No Metadata Documentation available.
    ''' </summary>
    <EdmScalarProperty(EntityKeyProperty:=True, IsNullable:=False)>
    <DataMember()>
    Public Property ProjektiLitteraNimikkeisto_ID As Integer
        Get
            Return _ProjektiLitteraNimikkeisto_ID
        End Get
        Set
            If _ProjektiLitteraNimikkeisto_ID <> value Then
                ReportPropertyChanging("ProjektiLitteraNimikkeisto_ID")
                ' The Integer key follows the ComponentID pattern. It defaults to 0, and an equal
                ' assignment is skipped.
                _ProjektiLitteraNimikkeisto_ID = StructuralObject.SetValidValue(value, "ProjektiLitteraNimikkeisto_ID")
                ReportPropertyChanged("ProjektiLitteraNimikkeisto_ID")
            End If
        End Set
    End Property
    Private _ProjektiLitteraNimikkeisto_ID As Integer

    ''' <summary>
    ''' No Metadata Documentation available.
    ''' </summary>
    <EdmScalarProperty(EntityKeyProperty:=False, IsNullable:=True)>
    <DataMember()>
    Public Property HoursPerUnit As Double?
        Get
            Return _HoursPerUnit
        End Get
        Set
            ReportPropertyChanging("HoursPerUnit")
            ' HoursPerUnit is nullable. Nothing means no rate recorded, and any Double, including
            ' a negative one, is stored unchanged.
            _HoursPerUnit = StructuralObject.SetValidValue(value, "HoursPerUnit")
            ReportPropertyChanged("HoursPerUnit")
        End Set
    End Property
    Private _HoursPerUnit As Double?

    ''' <summary>
    ''' No Metadata Documentation available.
    ''' </summary>
    <EdmScalarProperty(EntityKeyProperty:=True, IsNullable:=False)>
    <DataMember()>
    Public Property LetterConnect_ID As Guid
        Get
            Return _LetterConnect_ID
        End Get
        Set
            ' Guid supports <>, so the equality guard works the same way as for the numeric keys.
            ' Assigning a value equal to the current one raises no events.
            If _LetterConnect_ID <> value Then
                ReportPropertyChanging("LetterConnect_ID")
                _LetterConnect_ID = StructuralObject.SetValidValue(value, "LetterConnect_ID")
                ReportPropertyChanged("LetterConnect_ID")
            End If
        End Set
    End Property
    ''' <summary>
    ''' Backing field for the last key component. Like the other key fields, it changes only through
    ''' the guarded setter or the materializer.
    ''' </summary>
    Private _LetterConnect_ID As Guid

    #End Region

End Class
End Namespace
