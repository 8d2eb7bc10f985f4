' Holds one result row of the fntbComponentQuantityWithLetterConnect function as an Entity
' Framework complex object, so it has no key of its own and is tracked only through a parent. Each
' property pairs a private field with a setter that raises a change-starting notice, validates the
' value through StructuralObject.SetValidValue, and then raises a change-done notice. The shared
' factory fills only the properties marked non-nullable. Every other property stays Nothing until
' it is set.
Imports System.ComponentModel.DataAnnotations
Imports System.Data.Objects.DataClasses
Imports System.Runtime.Serialization
Namespace TCMBudgetModel
''' <summary>
''' Serializable allows binary serialization, while the DataContract attribute with IsReference True
''' keeps object identity when serializing, so a row reached twice in a graph is written once and
''' referenced.
''' </summary>
<Serializable()>
<EdmComplexTypeAttribute(NamespaceName:="TCMBudgetModel", Name:="fntbComponentQuantityWithLetterConnectResult")>
<DataContractAttribute(IsReference:=True)>
Public Class fntbComponentQuantityWithLetterConnectResult
    Inherits ComplexObject

    ''' <summary>
    ''' These Int32 fields are non-nullable in the model and hold 0 until a setter or the factory
    ''' assigns them.
    ''' </summary>
    Private _ProjectID As Int32
    Private _ComponentID As Int32
    ''' <summary>
    ''' These String fields are marked non-nullable in the model, but a plain New instance leaves
    ''' them Nothing, because only the setters enforce the rule.
    ''' </summary>
    Private _CalculationCode As String
    Private _ClassCode As String
    Private _Code As String
    Private _Name As String
    Private _LocationCode As String
    ''' <summary>
    ''' Nullable fields map to columns marked IsNullable True, and Nothing here means the column had
    ''' no value.
    ''' </summary>
    Private _BuildingElementID As Nullable(Of Int32)
    Private _Space_ID As Nullable(Of Int32)
    Private _SpaceCode As String
    Private _Quantity As Nullable(Of Double)
    Private _Unit As String
    Private _ProjectLetterLibraryID As Nullable(Of Int32)
    Private _UserName As String
    Private _CreateTime As Nullable(Of Date)
    ''' <summary>
    ''' The three lower-level counts are plain Int32 values with no range check, so negative numbers
    ''' are stored as given.
    ''' </summary>
    Private _LowerLevelQuantityLinkDifferent As Int32
    Private _LowerLevelQuantityLinkCount As Int32
    Private _LowerLevelQuantityRowCount As Int32
    Private _LetterCode As String
    Private _BuildingElement As String

    ''' <summary>
    ''' Builds an instance with every required property set through its setter, so the same null
    ''' checks apply. For example, passing Nothing for calculationCode throws at that assignment,
    ''' before ClassCode or LocationCode are set. The nullable properties are left unset for the
    ''' caller to fill.
    ''' </summary>
    Public Shared Function CreatefntbComponentQuantityWithLetterConnectResult(projectID As Int32, componentID As Int32, calculationCode As String, classCode As String, locationCode As String, lowerLevelQuantityLinkDifferent As Int32, lowerLevelQuantityLinkCount As Int32, lowerLevelQuantityRowCount As Int32) As fntbComponentQuantityWithLetterConnectResult
        ' Here the new object has no parent yet, so the notices raised by the setters below have
        ' nothing to update.
        Dim entity As fntbComponentQuantityWithLetterConnectResult = New fntbComponentQuantityWithLetterConnectResult()
        entity.ProjectID = projectID
        entity.ComponentID = componentID
        entity.CalculationCode = calculationCode
        entity.ClassCode = classCode
        entity.LocationCode = locationCode
        entity.LowerLevelQuantityLinkDifferent = lowerLevelQuantityLinkDifferent
        entity.LowerLevelQuantityLinkCount = lowerLevelQuantityLinkCount
        entity.LowerLevelQuantityRowCount = lowerLevelQuantityRowCount
        Return entity
    End Function

    <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=False)>
    <DataMemberAttribute()>
    Public Property ProjectID() As Int32
        Get
            Return _ProjectID
        End Get
        Set(ByVal value As Int32)
            ' The changing notice must come before the field is written, and the changed notice
            ' after it, so the parent's change tracking sees the old value and then the new one.
            ' Every setter below keeps this order.
            ReportPropertyChanging("ProjectID")
            ' For Int32, SetValidValue returns the value unchanged, and the property name is
            ' passed only for error reporting.
            _ProjectID = StructuralObject.SetValidValue(value, "ProjectID")
            ReportPropertyChanged("ProjectID")
        End Set
    End Property

    <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=False)>
    <DataMemberAttribute()>
    Public Property ComponentID() As Int32
        Get
            Return _ComponentID
        End Get
        Set(ByVal value As Int32)
            ReportPropertyChanging("ComponentID")
            _ComponentID = StructuralObject.SetValidValue(value, "ComponentID")
            ReportPropertyChanged("ComponentID")
        End Set
    End Property

    <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=False)>
    <DataMemberAttribute()>
    Public Property CalculationCode() As String
        Get
            Return _CalculationCode
        End Get
        Set(ByVal value As String)
            ReportPropertyChanging("CalculationCode")
            ' The False argument makes SetValidValue reject Nothing with a constraint exception,
            ' which matches IsNullable False above. The field keeps its old value because the
            ' throw happens before assignment.
            _CalculationCode = StructuralObject.SetValidValue(value, False, "CalculationCode")
            ReportPropertyChanged("CalculationCode")
        End Set
    End Property

    <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=False)>
    <DataMemberAttribute()>
    Public Property ClassCode() As String
        Get
            Return _ClassCode
        End Get
        Set(ByVal value As String)
            ReportPropertyChanging("ClassCode")
            ' Like CalculationCode, an assignment of Nothing throws here, after the changing
            ' notice has already been raised.
            _ClassCode = StructuralObject.SetValidValue(value, False, "ClassCode")
            ReportPropertyChanged("ClassCode")
        End Set
    End Property

    <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=True)>
    <DataMemberAttribute()>
    Public Property Code() As String
        Get
            Return _Code
        End Get
        Set(ByVal value As String)
            ReportPropertyChanging("Code")
            ' The True argument lets Nothing through, so an absent Code is stored as Nothing
            ' rather than an empty string.
            _Code = StructuralObject.SetValidValue(value, True, "Code")
            ReportPropertyChanged("Code")
        End Set
    End Property

    <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=True)>
    <DataMemberAttribute()>
    Public Property Name() As String
        Get
            Return _Name
        End Get
        Set(ByVal value As String)
            ReportPropertyChanging("Name")
            ' Name accepts Nothing in the same way as Code.
            _Name = StructuralObject.SetValidValue(value, True, "Name")
            ReportPropertyChanged("Name")
        End Set
    End Property

    <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=False)>
    <DataMemberAttribute()>
    Public Property LocationCode() As String
        Get
            Return _LocationCode
        End Get
        Set(ByVal value As String)
            ReportPropertyChanging("LocationCode")
            ' LocationCode is the third required string and is checked in the same way as
            ' CalculationCode.
            _LocationCode = StructuralObject.SetValidValue(value, False, "LocationCode")
            ReportPropertyChanged("LocationCode")
        End Set
    End Property

    <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=True)>
    <DataMemberAttribute()>
    Public Property BuildingElementID() As Nullable(Of Int32)
        Get
            Return _BuildingElementID
        End Get
        Set(ByVal value As Nullable(Of Int32))
            ReportPropertyChanging("BuildingElementID")
            ' The Nullable overload takes no nullability flag and stores Nothing as is.
            _BuildingElementID = StructuralObject.SetValidValue(value, "BuildingElementID")
            ReportPropertyChanged("BuildingElementID")
        End Set
    End Property

    <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=True)>
    <DataMemberAttribute()>
    Public Property Space_ID() As Nullable(Of Int32)
        Get
            Return _Space_ID
        End Get
        Set(ByVal value As Nullable(Of Int32))
            ReportPropertyChanging("Space_ID")
            ' Space_ID is a Nullable Int32 that is kept apart from the SpaceCode string below, and
            ' the code does not check that they agree.
            _Space_ID = StructuralObject.SetValidValue(value, "Space_ID")
            ReportPropertyChanged("Space_ID")
        End Set
    End Property

    <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=True)>
    <DataMemberAttribute()>
    Public Property SpaceCode() As String
        Get
            Return _SpaceCode
        End Get
        Set(ByVal value As String)
            ReportPropertyChanging("SpaceCode")
            ' SpaceCode may be Nothing even when Space_ID holds a value.
            _SpaceCode = StructuralObject.SetValidValue(value, True, "SpaceCode")
            ReportPropertyChanged("SpaceCode")
        End Set
    End Property

    <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=True)>
    <DataMemberAttribute()>
    Public Property Quantity() As Nullable(Of Double)
        Get
            Return _Quantity
        End Get
        Set(ByVal value As Nullable(Of Double))
            ReportPropertyChanging("Quantity")
            ' Quantity is stored without any range or sign check, so the code does not tell
            ' Nothing apart from a real zero, for example, Nothing stays Nothing and 0.0 stays
            ' 0.0.
            _Quantity = StructuralObject.SetValidValue(value, "Quantity")
            ReportPropertyChanged("Quantity")
        End Set
    End Property

    <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=True)>
    <DataMemberAttribute()>
    Public Property Unit() As String
        Get
            Return _Unit
        End Get
        Set(ByVal value As String)
            ReportPropertyChanging("Unit")
            ' Unit may be Nothing even when Quantity has a value, because the setter does not tie
            ' the two together.
            _Unit = StructuralObject.SetValidValue(value, True, "Unit")
            ReportPropertyChanged("Unit")
        End Set
    End Property

    <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=True)>
    <DataMemberAttribute()>
    Public Property ProjectLetterLibraryID() As Nullable(Of Int32)
        Get
            Return _ProjectLetterLibraryID
        End Get
        Set(ByVal value As Nullable(Of Int32))
            ReportPropertyChanging("ProjectLetterLibraryID")
            ' This is a Nullable Int32 like BuildingElementID, and Nothing is stored unchanged.
            _ProjectLetterLibraryID = StructuralObject.SetValidValue(value, "ProjectLetterLibraryID")
            ReportPropertyChanged("ProjectLetterLibraryID")
        End Set
    End Property

    <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=True)>
    <DataMemberAttribute()>
    Public Property UserName() As String
        Get
            Return _UserName
        End Get
        Set(ByVal value As String)
            ReportPropertyChanging("UserName")
            ' UserName accepts Nothing.
            _UserName = StructuralObject.SetValidValue(value, True, "UserName")
            ReportPropertyChanged("UserName")
        End Set
    End Property

    <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=True)>
    <DataMemberAttribute()>
    Public Property CreateTime() As Nullable(Of Date)
        Get
            Return _CreateTime
        End Get
        Set(ByVal value As Nullable(Of Date))
            ReportPropertyChanging("CreateTime")
            ' The Nullable Date is stored as given, with no time zone or range change applied.
            _CreateTime = StructuralObject.SetValidValue(value, "CreateTime")
            ReportPropertyChanged("CreateTime")
        End Set
    End Property

    <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=False)>
    <DataMemberAttribute()>
    Public Property LowerLevelQuantityLinkDifferent() As Int32
        Get
            Return _LowerLevelQuantityLinkDifferent
        End Get
        Set(ByVal value As Int32)
            ReportPropertyChanging("LowerLevelQuantityLinkDifferent")
            ' No check ties LowerLevelQuantityLinkDifferent to the two counts that follow, so any
            ' combination is accepted.
            _LowerLevelQuantityLinkDifferent = StructuralObject.SetValidValue(value, "LowerLevelQuantityLinkDifferent")
            ReportPropertyChanged("LowerLevelQuantityLinkDifferent")
        End Set
    End Property

    <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=False)>
    <DataMemberAttribute()>
    Public Property LowerLevelQuantityLinkCount() As Int32
        Get
            Return _LowerLevelQuantityLinkCount
        End Get
        Set(ByVal value As Int32)
            ReportPropertyChanging("LowerLevelQuantityLinkCount")
            ' This count is required in the model, but as a value type it can never be Nothing, so
            ' only the factory or a setter changes it from 0.
            _LowerLevelQuantityLinkCount = StructuralObject.SetValidValue(value, "LowerLevelQuantityLinkCount")
            ReportPropertyChanged("LowerLevelQuantityLinkCount")
        End Set
    End Property

    <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=False)>
    <DataMemberAttribute()>
    Public Property LowerLevelQuantityRowCount() As Int32
        Get
            Return _LowerLevelQuantityRowCount
        End Get
        Set(ByVal value As Int32)
            ReportPropertyChanging("LowerLevelQuantityRowCount")
            ' Like the other two counts, this one is stored without validation beyond the type.
            _LowerLevelQuantityRowCount = StructuralObject.SetValidValue(value, "LowerLevelQuantityRowCount")
            ReportPropertyChanged("LowerLevelQuantityRowCount")
        End Set
    End Property

    <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=True)>
    <DataMemberAttribute()>
    Public Property LetterCode() As String
        Get
            Return _LetterCode
        End Get
        Set(ByVal value As String)
            ReportPropertyChanging("LetterCode")
            ' LetterCode accepts Nothing, so a row may carry a ProjectLetterLibraryID with no
            ' LetterCode, or the reverse.
            _LetterCode = StructuralObject.SetValidValue(value, True, "LetterCode")
            ReportPropertyChanged("LetterCode")
        End Set
    End Property

    <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=True)>
    <DataMemberAttribute()>
    Public Property BuildingElement() As String
        Get
            Return _BuildingElement
        End Get
        Set(ByVal value As String)
            ReportPropertyChanging("BuildingElement")
            ' BuildingElement is a nullable string that is stored apart from BuildingElementID,
            ' and the two are not cross-checked.
            _BuildingElement = StructuralObject.SetValidValue(value, True, "BuildingElement")
            ReportPropertyChanged("BuildingElement")
        End Set
    End Property
End Class
End Namespace
