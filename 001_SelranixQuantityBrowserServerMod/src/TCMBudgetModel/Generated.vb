' Defines two Entity Framework complex types in the TCMBudgetModel conceptual namespace, each
' holding one result row. One row is keyed by a building element; the other is keyed by a
' component and adds location, space and price columns. In each type a Shared factory takes
' exactly the columns declared non-nullable and assigns them through the property setters, so the
' setters' checks also run at construction. Every setter follows the same path: report the change,
' pass the value through StructuralObject.SetValidValue, store it in the backing field, then
' report completion. Both classes are marked for binary and data-contract serialization.
Imports System.Data.Objects.DataClasses
Imports System.Runtime.Serialization

Namespace TCMBudgetModel

#Region "Complex Types"

''' <summary>
''' The Name and NamespaceName strings bind this class to the complex type of the same name in the
''' conceptual model, so they must match it exactly. IsReference:=True makes the
''' DataContractSerializer keep object identity: an instance reached twice in one graph is written
''' once and then referenced, not duplicated.
''' </summary>
<Global.System.Data.Objects.DataClasses.EdmComplexTypeAttribute(NamespaceName:="TCMBudgetModel", Name:="fntbBuildingElementWithLetterConnectResult"), Serializable(), DataContractAttribute(IsReference:=True)>
Public Class fntbBuildingElementWithLetterConnectResult
    Inherits ComplexObject

    #Region "Factory Method"

    ''' <summary>
    ''' Create a new fntbBuildingElementWithLetterConnectResult object.
    ''' </summary>
    ''' <param name="projectID">Initial value of the ProjectID property.</param>
    ''' <param name="buildingElementID">Initial value of the BuildingElementID property.</param>
    ''' <param name="calculationCode">Initial value of the CalculationCode property.</param>
    ''' <param name="classCode">Initial value of the ClassCode property.</param>
    ''' <param name="className">Initial value of the ClassName property.</param>
    ''' <param name="lowerLevelQuantityLinkDifferent">Initial value of the LowerLevelQuantityLinkDifferent property.</param>
    ''' <param name="lowerLevelQuantityLinkCount">Initial value of the LowerLevelQuantityLinkCount property.</param>
    ''' <param name="lowerLevelQuantityRowCount">Initial value of the LowerLevelQuantityRowCount property.</param>
    Public Shared Function CreatefntbBuildingElementWithLetterConnectResult(projectID As Integer, buildingElementID As Integer, calculationCode As String, classCode As String, className As String, lowerLevelQuantityLinkDifferent As Integer, lowerLevelQuantityLinkCount As Integer, lowerLevelQuantityRowCount As Integer) As fntbBuildingElementWithLetterConnectResult
        ' Sets all eight non-nullable columns in parameter order. The eight nullable properties
        ' (Code, Name, Quantity, Unit, ProjectLetterLibraryID, UserName, CreateTime, LetterCode)
        ' stay Nothing for the caller to fill. Calling New directly skips these checks, leaving
        ' the required strings Nothing and the Integers 0 without any error.
        Dim fntbBuildingElementWithLetterConnectResult As New fntbBuildingElementWithLetterConnectResult
        fntbBuildingElementWithLetterConnectResult.ProjectID = projectID
        fntbBuildingElementWithLetterConnectResult.BuildingElementID = buildingElementID
        ' CalculationCode, ClassCode and ClassName are required strings, so passing Nothing throws
        ' a ConstraintException from SetValidValue. For example, calculationCode = Nothing fails
        ' here after ProjectID and BuildingElementID are already set, and no instance reaches the
        ' caller.
        fntbBuildingElementWithLetterConnectResult.CalculationCode = calculationCode
        fntbBuildingElementWithLetterConnectResult.ClassCode = classCode
        fntbBuildingElementWithLetterConnectResult.ClassName = className
        ' The three lower-level counters are plain Integers, and the Integer overload of
        ' SetValidValue returns its argument unchanged. Zero or negative values are therefore
        ' stored as given, with no range check anywhere in this type.
        fntbBuildingElementWithLetterConnectResult.LowerLevelQuantityLinkDifferent = lowerLevelQuantityLinkDifferent
        fntbBuildingElementWithLetterConnectResult.LowerLevelQuantityLinkCount = lowerLevelQuantityLinkCount
        fntbBuildingElementWithLetterConnectResult.LowerLevelQuantityRowCount = lowerLevelQuantityRowCount
        ' The caller receives a new instance that nothing here attaches to a context or a parent
        ' entity.
        Return fntbBuildingElementWithLetterConnectResult
    End Function

    #End Region

    #Region "Properties"

    ''' <summary>
    ''' Complex types carry no entity key, so EntityKeyProperty is False on every property.
    ''' IsNullable must agree with the column's Nullable facet in the model, because it selects
    ''' which SetValidValue check applies.
    ''' </summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=False), DataMemberAttribute()>
    Public Property ProjectID() As Integer
        Get
            Return _ProjectID
        End Get
        Set
            ' Changing is reported before the field is overwritten so change tracking can still
            ' read the old value. The string must equal the property name, since the tracker finds
            ' the member by that name and a rename must update both.
            ReportPropertyChanging("ProjectID")
            ' For Integer, SetValidValue is a pass-through, so the getter later returns exactly
            ' what was assigned.
            _ProjectID = StructuralObject.SetValidValue(value, "ProjectID")
            ' Raised only after the store, so listeners and any owning entity observe the new
            ' value.
            ReportPropertyChanged("ProjectID")
        End Set
    End Property
    ''' <summary>
    ''' The getter reads this field and the binary formatter serializes it. Writing it directly
    ''' skips both notifications, so changes should go through the property.
    ''' </summary>
    Private _ProjectID As Integer

    <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=False), DataMemberAttribute()>
    Public Property BuildingElementID() As Integer
        Get
            Return _BuildingElementID
        End Get
        Set
            ReportPropertyChanging("BuildingElementID")
            ' Required Integer in this type, unlike the Nullable(Of Integer) BuildingElementID in
            ' the component result, so every row here has an element id (0 if never set).
            _BuildingElementID = StructuralObject.SetValidValue(value, "BuildingElementID")
            ReportPropertyChanged("BuildingElementID")
        End Set
    End Property
    Private _BuildingElementID As Integer

    <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=False), DataMemberAttribute()>
    Public Property CalculationCode() As String
        Get
            Return _CalculationCode
        End Get
        Set
            ReportPropertyChanging("CalculationCode")
            ' With False as the second argument, SetValidValue throws a ConstraintException for
            ' Nothing. The assignment then never completes, so the field keeps its old value and
            ' ReportPropertyChanged is skipped, even though ReportPropertyChanging has already
            ' fired.
            _CalculationCode = StructuralObject.SetValidValue(value, False, "CalculationCode")
            ReportPropertyChanged("CalculationCode")
        End Set
    End Property
    Private _CalculationCode As String

    <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=False), DataMemberAttribute()>
    Public Property ClassCode() As String
        Get
            Return _ClassCode
        End Get
        Set
            ReportPropertyChanging("ClassCode")
            ' Required in the same way as CalculationCode; assigning Nothing throws here.
            _ClassCode = StructuralObject.SetValidValue(value, False, "ClassCode")
            ReportPropertyChanged("ClassCode")
        End Set
    End Property
    Private _ClassCode As String

    <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=False), DataMemberAttribute()>
    Public Property ClassName() As String
        Get
            Return _ClassName
        End Get
        Set
            ReportPropertyChanging("ClassName")
            ' Required string that has no counterpart in the component result type, which has
            ' LocationCode in its place.
            _ClassName = StructuralObject.SetValidValue(value, False, "ClassName")
            ReportPropertyChanged("ClassName")
        End Set
    End Property
    Private _ClassName As String

    <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=True), DataMemberAttribute()>
    Public Property Code() As String
        Get
            Return _Code
        End Get
        Set
            ReportPropertyChanging("Code")
            ' True lets Nothing through, so Code and the other nullable strings below can be
            ' absent, and readers must test for Nothing before calling string members on them.
            _Code = StructuralObject.SetValidValue(value, True, "Code")
            ReportPropertyChanged("Code")
        End Set
    End Property
    Private _Code As String

    <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=True), DataMemberAttribute()>
    Public Property Name() As String
        Get
            Return _Name
        End Get
        Set
            ReportPropertyChanging("Name")
            ' Independent of Code; nothing in this class requires both to be set or both to be
            ' empty.
            _Name = StructuralObject.SetValidValue(value, True, "Name")
            ReportPropertyChanged("Name")
        End Set
    End Property
    Private _Name As String

    <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=True), DataMemberAttribute()>
    Public Property Quantity() As Nullable(Of Double)
        Get
            Return _Quantity
        End Get
        Set
            ReportPropertyChanging("Quantity")
            ' Nothing here means no quantity, not zero. Visual Basic arithmetic propagates it:
            ' with Quantity = Nothing, Quantity + 1 evaluates to Nothing, not 1.
            _Quantity = StructuralObject.SetValidValue(value, "Quantity")
            ReportPropertyChanged("Quantity")
        End Set
    End Property
    Private _Quantity As Nullable(Of Double)

    <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=True), DataMemberAttribute()>
    Public Property Unit() As String
        Get
            Return _Unit
        End Get
        Set
            ReportPropertyChanging("Unit")
            ' Nullable free-text unit with no link to Quantity enforced here, so a quantity may
            ' have no unit or the reverse.
            _Unit = StructuralObject.SetValidValue(value, True, "Unit")
            ReportPropertyChanged("Unit")
        End Set
    End Property
    Private _Unit As String

    <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=True), DataMemberAttribute()>
    Public Property ProjectLetterLibraryID() As Nullable(Of Integer)
        Get
            Return _ProjectLetterLibraryID
        End Get
        Set
            ReportPropertyChanging("ProjectLetterLibraryID")
            ' May be empty; test HasValue before reading Value, which throws
            ' InvalidOperationException when there is no value.
            _ProjectLetterLibraryID = StructuralObject.SetValidValue(value, "ProjectLetterLibraryID")
            ReportPropertyChanged("ProjectLetterLibraryID")
        End Set
    End Property
    Private _ProjectLetterLibraryID As Nullable(Of Integer)

    <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=True), DataMemberAttribute()>
    Public Property UserName() As String
        Get
            Return _UserName
        End Get
        Set
            ReportPropertyChanging("UserName")
            ' Optional string stored exactly as assigned; no format or length rule is applied in
            ' this setter.
            _UserName = StructuralObject.SetValidValue(value, True, "UserName")
            ReportPropertyChanged("UserName")
        End Set
    End Property
    Private _UserName As String

    <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=True), DataMemberAttribute()>
    Public Property CreateTime() As Nullable(Of Date)
        Get
            Return _CreateTime
        End Get
        Set
            ReportPropertyChanging("CreateTime")
            ' Nullable Date stored exactly as assigned; this setter performs no conversion or
            ' defaulting.
            _CreateTime = StructuralObject.SetValidValue(value, "CreateTime")
            ReportPropertyChanged("CreateTime")
        End Set
    End Property
    Private _CreateTime As Nullable(Of Date)

    <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=False), DataMemberAttribute()>
    Public Property LowerLevelQuantityLinkDifferent() As Integer
        Get
            Return _LowerLevelQuantityLinkDifferent
        End Get
        Set
            ReportPropertyChanging("LowerLevelQuantityLinkDifferent")
            ' Required Integer passed through unchanged. An instance built with New rather than
            ' the factory holds 0 here until it is set.
            _LowerLevelQuantityLinkDifferent = StructuralObject.SetValidValue(value, "LowerLevelQuantityLinkDifferent")
            ReportPropertyChanged("LowerLevelQuantityLinkDifferent")
        End Set
    End Property
    Private _LowerLevelQuantityLinkDifferent As Integer

    <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=False), DataMemberAttribute()>
    Public Property LowerLevelQuantityLinkCount() As Integer
        Get
            Return _LowerLevelQuantityLinkCount
        End Get
        Set
            ReportPropertyChanging("LowerLevelQuantityLinkCount")
            ' Same pass-through rule as the other counters; no relation to
            ' LowerLevelQuantityRowCount is checked here.
            _LowerLevelQuantityLinkCount = StructuralObject.SetValidValue(value, "LowerLevelQuantityLinkCount")
            ReportPropertyChanged("LowerLevelQuantityLinkCount")
        End Set
    End Property
    Private _LowerLevelQuantityLinkCount As Integer

    <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=False), DataMemberAttribute()>
    Public Property LowerLevelQuantityRowCount() As Integer
        Get
            Return _LowerLevelQuantityRowCount
        End Get
        Set
            ReportPropertyChanging("LowerLevelQuantityRowCount")
            ' Stored as given; this type does not compare it with LowerLevelQuantityLinkCount.
            _LowerLevelQuantityRowCount = StructuralObject.SetValidValue(value, "LowerLevelQuantityRowCount")
            ReportPropertyChanged("LowerLevelQuantityRowCount")
        End Set
    End Property
    Private _LowerLevelQuantityRowCount As Integer

    <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=True), DataMemberAttribute()>
    Public Property LetterCode() As String
        Get
            Return _LetterCode
        End Get
        Set
            ReportPropertyChanging("LetterCode")
            ' Optional string, with Nothing allowed by the True argument.
            _LetterCode = StructuralObject.SetValidValue(value, True, "LetterCode")
            ReportPropertyChanged("LetterCode")
        End Set
    End Property
    Private _LetterCode As String

    #End Region

End Class

''' <summary>
''' The same binding and reference-preserving serialization rules as the building-element type
''' apply. This row adds location, space, price and a textual building element, and its
''' BuildingElementID is optional.
''' </summary>
<Global.System.Data.Objects.DataClasses.EdmComplexTypeAttribute(NamespaceName:="TCMBudgetModel", Name:="fntbComponentQuantityWithLetterConnectAndPriceResult"), Serializable(), DataContractAttribute(IsReference:=True)>
Public Class fntbComponentQuantityWithLetterConnectAndPriceResult
    Inherits ComplexObject

    #Region "Factory Method"

    ''' <summary>
    ''' Create a new fntbComponentQuantityWithLetterConnectAndPriceResult object.
    ''' </summary>
    ''' <param name="projectID">Initial value of the ProjectID property.</param>
    ''' <param name="componentID">Initial value of the ComponentID property.</param>
    ''' <param name="calculationCode">Initial value of the CalculationCode property.</param>
    ''' <param name="classCode">Initial value of the ClassCode property.</param>
    ''' <param name="locationCode">Initial value of the LocationCode property.</param>
    ''' <param name="lowerLevelQuantityLinkDifferent">Initial value of the LowerLevelQuantityLinkDifferent property.</param>
    ''' <param name="lowerLevelQuantityLinkCount">Initial value of the LowerLevelQuantityLinkCount property.</param>
    ''' <param name="lowerLevelQuantityRowCount">Initial value of the LowerLevelQuantityRowCount property.</param>
    Public Shared Function CreatefntbComponentQuantityWithLetterConnectAndPriceResult(projectID As Integer, componentID As Integer, calculationCode As String, classCode As String, locationCode As String, lowerLevelQuantityLinkDifferent As Integer, lowerLevelQuantityLinkCount As Integer, lowerLevelQuantityRowCount As Integer) As fntbComponentQuantityWithLetterConnectAndPriceResult
        ' Requires LocationCode where the other type requires ClassName, which this type does not
        ' have. As there, calling New directly bypasses every required-column check.
        Dim fntbComponentQuantityWithLetterConnectAndPriceResult As New fntbComponentQuantityWithLetterConnectAndPriceResult
        fntbComponentQuantityWithLetterConnectAndPriceResult.ProjectID = projectID
        fntbComponentQuantityWithLetterConnectAndPriceResult.ComponentID = componentID
        fntbComponentQuantityWithLetterConnectAndPriceResult.CalculationCode = calculationCode
        fntbComponentQuantityWithLetterConnectAndPriceResult.ClassCode = classCode
        ' LocationCode is a required string, so Nothing throws at this step after ProjectID,
        ' ComponentID, CalculationCode and ClassCode have already been set, and the partly built
        ' instance is discarded.
        fntbComponentQuantityWithLetterConnectAndPriceResult.LocationCode = locationCode
        fntbComponentQuantityWithLetterConnectAndPriceResult.LowerLevelQuantityLinkDifferent = lowerLevelQuantityLinkDifferent
        fntbComponentQuantityWithLetterConnectAndPriceResult.LowerLevelQuantityLinkCount = lowerLevelQuantityLinkCount
        fntbComponentQuantityWithLetterConnectAndPriceResult.LowerLevelQuantityRowCount = lowerLevelQuantityRowCount
        ' The caller receives the instance unattached, with every nullable property still Nothing.
        Return fntbComponentQuantityWithLetterConnectAndPriceResult
    End Function

    #End Region

    #Region "Properties"

    <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=False), DataMemberAttribute()>
    Public Property ProjectID() As Integer
        Get
            Return _ProjectID
        End Get
        Set
            ReportPropertyChanging("ProjectID")
            ' Integer pass-through with the same Changing, store, Changed order as every setter in
            ' this type.
            _ProjectID = StructuralObject.SetValidValue(value, "ProjectID")
            ReportPropertyChanged("ProjectID")
        End Set
    End Property
    Private _ProjectID As Integer

    <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=False), DataMemberAttribute()>
    Public Property ComponentID() As Integer
        Get
            Return _ComponentID
        End Get
        Set
            ReportPropertyChanging("ComponentID")
            ' Required Integer identifying the component; there is no check that it is positive.
            _ComponentID = StructuralObject.SetValidValue(value, "ComponentID")
            ReportPropertyChanged("ComponentID")
        End Set
    End Property
    Private _ComponentID As Integer

    <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=False), DataMemberAttribute()>
    Public Property CalculationCode() As String
        Get
            Return _CalculationCode
        End Get
        Set
            ReportPropertyChanging("CalculationCode")
            ' Required string; Nothing raises a ConstraintException and the Changed notification
            ' is skipped.
            _CalculationCode = StructuralObject.SetValidValue(value, False, "CalculationCode")
            ReportPropertyChanged("CalculationCode")
        End Set
    End Property
    Private _CalculationCode As String

    <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=False), DataMemberAttribute()>
    Public Property ClassCode() As String
        Get
            Return _ClassCode
        End Get
        Set
            ReportPropertyChanging("ClassCode")
            ' Required in the same way as CalculationCode.
            _ClassCode = StructuralObject.SetValidValue(value, False, "ClassCode")
            ReportPropertyChanged("ClassCode")
        End Set
    End Property
    Private _ClassCode As String

    <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=True), DataMemberAttribute()>
    Public Property Code() As String
        Get
            Return _Code
        End Get
        Set
            ReportPropertyChanging("Code")
            ' Optional string; Nothing is accepted.
            _Code = StructuralObject.SetValidValue(value, True, "Code")
            ReportPropertyChanged("Code")
        End Set
    End Property
    Private _Code As String

    <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=True), DataMemberAttribute()>
    Public Property Name() As String
        Get
            Return _Name
        End Get
        Set
            ReportPropertyChanging("Name")
            ' Optional and independent of Code.
            _Name = StructuralObject.SetValidValue(value, True, "Name")
            ReportPropertyChanged("Name")
        End Set
    End Property
    Private _Name As String

    <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=False), DataMemberAttribute()>
    Public Property LocationCode() As String
        Get
            Return _LocationCode
        End Get
        Set
            ReportPropertyChanging("LocationCode")
            ' Required string; Nothing throws here, both from the factory and from later
            ' assignments.
            _LocationCode = StructuralObject.SetValidValue(value, False, "LocationCode")
            ReportPropertyChanged("LocationCode")
        End Set
    End Property
    Private _LocationCode As String

    <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=True), DataMemberAttribute()>
    Public Property BuildingElementID() As Nullable(Of Integer)
        Get
            Return _BuildingElementID
        End Get
        Set
            ReportPropertyChanging("BuildingElementID")
            ' Optional in this type, so a component row may have no element id. Test HasValue
            ' before reading Value.
            _BuildingElementID = StructuralObject.SetValidValue(value, "BuildingElementID")
            ReportPropertyChanged("BuildingElementID")
        End Set
    End Property
    Private _BuildingElementID As Nullable(Of Integer)

    <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=True), DataMemberAttribute()>
    Public Property Space_ID() As Nullable(Of Integer)
        Get
            Return _Space_ID
        End Get
        Set
            ReportPropertyChanging("Space_ID")
            ' No rule here ties Space_ID to SpaceCode, so either can be set while the other is
            ' Nothing.
            _Space_ID = StructuralObject.SetValidValue(value, "Space_ID")
            ReportPropertyChanged("Space_ID")
        End Set
    End Property
    Private _Space_ID As Nullable(Of Integer)

    <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=True), DataMemberAttribute()>
    Public Property SpaceCode() As String
        Get
            Return _SpaceCode
        End Get
        Set
            ReportPropertyChanging("SpaceCode")
            ' Optional string kept separately from Space_ID, and not derived from it.
            _SpaceCode = StructuralObject.SetValidValue(value, True, "SpaceCode")
            ReportPropertyChanged("SpaceCode")
        End Set
    End Property
    Private _SpaceCode As String

    <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=True), DataMemberAttribute()>
    Public Property Quantity() As Nullable(Of Double)
        Get
            Return _Quantity
        End Get
        Set
            ReportPropertyChanging("Quantity")
            ' Optional quantity; Nothing means absent rather than zero.
            _Quantity = StructuralObject.SetValidValue(value, "Quantity")
            ReportPropertyChanged("Quantity")
        End Set
    End Property
    Private _Quantity As Nullable(Of Double)

    <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=True), DataMemberAttribute()>
    Public Property PricePerUnit() As Nullable(Of Double)
        Get
            Return _PricePerUnit
        End Get
        Set
            ReportPropertyChanging("PricePerUnit")
            ' A line total must allow for Nothing. Quantity 2.5 times PricePerUnit 40 gives 100,
            ' but if either is Nothing the product is Nothing, and GetValueOrDefault would instead
            ' give 0.
            _PricePerUnit = StructuralObject.SetValidValue(value, "PricePerUnit")
            ReportPropertyChanged("PricePerUnit")
        End Set
    End Property
    Private _PricePerUnit As Nullable(Of Double)

    <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=True), DataMemberAttribute()>
    Public Property Unit() As String
        Get
            Return _Unit
        End Get
        Set
            ReportPropertyChanging("Unit")
            ' Optional unit text with no link to Quantity or PricePerUnit enforced.
            _Unit = StructuralObject.SetValidValue(value, True, "Unit")
            ReportPropertyChanged("Unit")
        End Set
    End Property
    Private _Unit As String

    <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=True), DataMemberAttribute()>
    Public Property ProjectLetterLibraryID() As Nullable(Of Integer)
        Get
            Return _ProjectLetterLibraryID
        End Get
        Set
            ReportPropertyChanging("ProjectLetterLibraryID")
            ' Optional Integer; may be empty, so test HasValue first.
            _ProjectLetterLibraryID = StructuralObject.SetValidValue(value, "ProjectLetterLibraryID")
            ReportPropertyChanged("ProjectLetterLibraryID")
        End Set
    End Property
    Private _ProjectLetterLibraryID As Nullable(Of Integer)

    <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=True), DataMemberAttribute()>
    Public Property UserName() As String
        Get
            Return _UserName
        End Get
        Set
            ReportPropertyChanging("UserName")
            ' Optional string stored unchanged.
            _UserName = StructuralObject.SetValidValue(value, True, "UserName")
            ReportPropertyChanged("UserName")
        End Set
    End Property
    Private _UserName As String

    <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=True), DataMemberAttribute()>
    Public Property CreateTime() As Nullable(Of Date)
        Get
            Return _CreateTime
        End Get
        Set
            ReportPropertyChanging("CreateTime")
            ' Optional Date stored exactly as assigned.
            _CreateTime = StructuralObject.SetValidValue(value, "CreateTime")
            ReportPropertyChanged("CreateTime")
        End Set
    End Property
    Private _CreateTime As Nullable(Of Date)

    <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=False), DataMemberAttribute()>
    Public Property LowerLevelQuantityLinkDifferent() As Integer
        Get
            Return _LowerLevelQuantityLinkDifferent
        End Get
        Set
            ReportPropertyChanging("LowerLevelQuantityLinkDifferent")
            ' Required Integer passed through unchanged; 0 if the instance was built with New and
            ' never set.
            _LowerLevelQuantityLinkDifferent = StructuralObject.SetValidValue(value, "LowerLevelQuantityLinkDifferent")
            ReportPropertyChanged("LowerLevelQuantityLinkDifferent")
        End Set
    End Property
    Private _LowerLevelQuantityLinkDifferent As Integer

    <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=False), DataMemberAttribute()>
    Public Property LowerLevelQuantityLinkCount() As Integer
        Get
            Return _LowerLevelQuantityLinkCount
        End Get
        Set
            ReportPropertyChanging("LowerLevelQuantityLinkCount")
            ' Required Integer with no range or consistency check against the other counters.
            _LowerLevelQuantityLinkCount = StructuralObject.SetValidValue(value, "LowerLevelQuantityLinkCount")
            ReportPropertyChanged("LowerLevelQuantityLinkCount")
        End Set
    End Property
    Private _LowerLevelQuantityLinkCount As Integer

    <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=False), DataMemberAttribute()>
    Public Property LowerLevelQuantityRowCount() As Integer
        Get
            Return _LowerLevelQuantityRowCount
        End Get
        Set
            ReportPropertyChanging("LowerLevelQuantityRowCount")
            ' Stored as given; the factory requires it, but this setter accepts any Integer.
            _LowerLevelQuantityRowCount = StructuralObject.SetValidValue(value, "LowerLevelQuantityRowCount")
            ReportPropertyChanged("LowerLevelQuantityRowCount")
        End Set
    End Property
    Private _LowerLevelQuantityRowCount As Integer

    <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=True), DataMemberAttribute()>
    Public Property LetterCode() As String
        Get
            Return _LetterCode
        End Get
        Set
            ReportPropertyChanging("LetterCode")
            ' Optional string; Nothing accepted.
            _LetterCode = StructuralObject.SetValidValue(value, True, "LetterCode")
            ReportPropertyChanged("LetterCode")
        End Set
    End Property
    Private _LetterCode As String

    <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=True), DataMemberAttribute()>
    Public Property BuildingElement() As String
        Get
            Return _BuildingElement
        End Get
        Set
            ReportPropertyChanging("BuildingElement")
            ' A text column independent of BuildingElementID; setting one never updates the other,
            ' so they can disagree.
            _BuildingElement = StructuralObject.SetValidValue(value, True, "BuildingElement")
            ReportPropertyChanged("BuildingElement")
        End Set
    End Property
    Private _BuildingElement As String

    #End Region

End Class

#End Region

End Namespace
