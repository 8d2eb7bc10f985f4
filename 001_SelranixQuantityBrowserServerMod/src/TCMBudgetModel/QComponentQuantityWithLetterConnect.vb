' Defines an Entity Framework entity for the TCMBudgetModel type
' QComponentQuantityWithLetterConnect, which pairs a component quantity with its letter, space and
' building element details. Six non-nullable properties form the composite entity key: ProjectID,
' CalculationCode, ClassCode, Quantity, LocationCode and ComponentID. The shared factory fills
' those six and leaves the rest unset. Every setter stores its value through
' StructuralObject.SetValidValue between ReportPropertyChanging and ReportPropertyChanged, so an
' owning ObjectContext sees each change. Key setters do nothing when the new value equals the
' current one, while non-key setters always report.
Namespace TCMBudgetModel
<Global.System.Serializable(),
 Global.System.Data.Objects.DataClasses.EdmEntityType(NamespaceName:="TCMBudgetModel", Name:="QComponentQuantityWithLetterConnect"),
 Global.System.Runtime.Serialization.DataContractAttribute(IsReference:=true)>
Partial Public Class QComponentQuantityWithLetterConnect
    Inherits Global.System.Data.Objects.DataClasses.EntityObject

    '''<summary>
    '''Create a new QComponentQuantityWithLetterConnect object.
    '''</summary>
    '''<param name="projectID">Initial value of the ProjectID property.</param>
    '''<param name="calculationCode">Initial value of the CalculationCode property.</param>
    '''<param name="classCode">Initial value of the ClassCode property.</param>
    '''<param name="quantity">Initial value of the Quantity property.</param>
    '''<param name="locationCode">Initial value of the LocationCode property.</param>
    '''<param name="componentID">Initial value of the ComponentID property.</param>
    Public Shared Function CreateQComponentQuantityWithLetterConnect(projectID As Integer, calculationCode As String, classCode As String, quantity As Double, locationCode As String, componentID As Integer) As QComponentQuantityWithLetterConnect
        ' Only the six key members are assigned, so Code, Name, Unit, the letter, space and
        ' building element members, UserName and CreateTime stay Nothing until set separately.
        Dim newEntity As New QComponentQuantityWithLetterConnect()
        ' Each assignment goes through the property setter, so the equality guard, validation and
        ' change notifications all apply during construction.
        newEntity.ProjectID = projectID
        ' The field starts as Nothing, and VB's <> treats Nothing and "" as equal, so passing
        ' Nothing or "" skips the setter body and the non-null check in SetValidValue is never
        ' reached here.
        newEntity.CalculationCode = calculationCode
        newEntity.ClassCode = classCode
        ' The field starts at 0.0, so a quantity of 0 is treated as unchanged and raises no
        ' notifications.
        newEntity.Quantity = quantity
        newEntity.LocationCode = locationCode
        newEntity.ComponentID = componentID
        Return newEntity
    End Function

    ''' <summary>
    ''' No Metadata Documentation available.
    ''' </summary>
    <Global.System.Data.Objects.DataClasses.EdmScalarPropertyAttribute(EntityKeyProperty:=true, IsNullable:=false),
     Global.System.Runtime.Serialization.DataMemberAttribute()>
    Public Property ProjectID() As Integer
        Get
            ' Returns the stored field directly, with no validation or conversion on read.
            Return _ProjectID
        End Get
        Set(value As Integer)
            ' This guard appears only on key setters, so reassigning the current value raises no
            ' notifications. An attached entity is not asked to change a key member it already
            ' holds.
            If (Me._ProjectID <> value) Then
                Me.ReportPropertyChanging("ProjectID")
                ' For a non-nullable value type, SetValidValue returns the value as given. The
                ' call keeps the generated pattern uniform.
                Me._ProjectID = Global.System.Data.Objects.DataClasses.StructuralObject.SetValidValue(value, "ProjectID")
                Me.ReportPropertyChanged("ProjectID")
            End If
        End Set
    End Property
    ''' <summary>
    ''' This is the backing field for the first key member. It defaults to 0 until the factory or
    ''' setter assigns it.
    ''' </summary>
    Private _ProjectID As Integer

    ''' <summary>
    ''' No Metadata Documentation available.
    ''' </summary>
    <Global.System.Data.Objects.DataClasses.EdmScalarPropertyAttribute(EntityKeyProperty:=true, IsNullable:=false),
     Global.System.Runtime.Serialization.DataMemberAttribute()>
    Public Property CalculationCode() As String
        Get
            Return _CalculationCode
        End Get
        Set(value As String)
            ' With the default binary comparison, "A1" against "A1" is equal and skipped, while
            ' "A1" against "a1" differs and is reported. Nothing and "" count as equal.
            If (Me._CalculationCode <> value) Then
                Me.ReportPropertyChanging("CalculationCode")
                ' False marks the value as non-nullable, so Nothing makes SetValidValue throw
                ' after the Changing notification has been raised. In that case the field is left
                ' untouched and no Changed notification follows.
                Me._CalculationCode = Global.System.Data.Objects.DataClasses.StructuralObject.SetValidValue(value, False, "CalculationCode")
                Me.ReportPropertyChanged("CalculationCode")
            End If
        End Set
    End Property
    ''' <summary>
    ''' This field holds Nothing until first assigned, which is why the VB equality rule above
    ''' matters for new objects.
    ''' </summary>
    Private _CalculationCode As String

    ''' <summary>
    ''' No Metadata Documentation available.
    ''' </summary>
    <Global.System.Data.Objects.DataClasses.EdmScalarPropertyAttribute(EntityKeyProperty:=true, IsNullable:=false),
     Global.System.Runtime.Serialization.DataMemberAttribute()>
    Public Property ClassCode() As String
        Get
            Return _ClassCode
        End Get
        Set(value As String)
            If (Me._ClassCode <> value) Then
                Me.ReportPropertyChanging("ClassCode")
                ' This follows the same non-nullable rule as CalculationCode, so Nothing throws
                ' here unless the guard treats it as unchanged.
                Me._ClassCode = Global.System.Data.Objects.DataClasses.StructuralObject.SetValidValue(value, False, "ClassCode")
                Me.ReportPropertyChanged("ClassCode")
            End If
        End Set
    End Property
    Private _ClassCode As String

    ''' <summary>
    ''' No Metadata Documentation available.
    ''' </summary>
    <Global.System.Data.Objects.DataClasses.EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),
     Global.System.Runtime.Serialization.DataMemberAttribute()>
    Public Property Code() As String
        Get
            Return _Code
        End Get
        Set(value As String)
            ' Non-key setters have no equality check, so assigning the value already held still
            ' raises both notifications.
            Me.ReportPropertyChanging("Code")
            ' True allows Nothing, matching IsNullable:=true in the attribute above.
            Me._Code = Global.System.Data.Objects.DataClasses.StructuralObject.SetValidValue(value, True, "Code")
            Me.ReportPropertyChanged("Code")
        End Set
    End Property
    Private _Code As String

    ''' <summary>
    ''' No Metadata Documentation available.
    ''' </summary>
    <Global.System.Data.Objects.DataClasses.EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),
     Global.System.Runtime.Serialization.DataMemberAttribute()>
    Public Property Name() As String
        Get
            Return _Name
        End Get
        Set(value As String)
            ' Name follows the same unguarded, nullable pattern as Code.
            Me.ReportPropertyChanging("Name")
            Me._Name = Global.System.Data.Objects.DataClasses.StructuralObject.SetValidValue(value, True, "Name")
            Me.ReportPropertyChanged("Name")
        End Set
    End Property
    Private _Name As String

    ''' <summary>
    ''' No Metadata Documentation available.
    ''' </summary>
    <Global.System.Data.Objects.DataClasses.EdmScalarPropertyAttribute(EntityKeyProperty:=true, IsNullable:=false),
     Global.System.Runtime.Serialization.DataMemberAttribute()>
    Public Property Quantity() As Double
        Get
            Return _Quantity
        End Get
        Set(value As Double)
            ' Because Quantity is a Double key, comparison is exact. 0.0 and -0.0 count as equal
            ' and are skipped, while NaN is never equal to itself, so assigning NaN always reports
            ' a change.
            If (Me._Quantity <> value) Then
                Me.ReportPropertyChanging("Quantity")
                ' The Double overload returns the value unchanged, so no rounding happens here.
                Me._Quantity = Global.System.Data.Objects.DataClasses.StructuralObject.SetValidValue(value, "Quantity")
                Me.ReportPropertyChanged("Quantity")
            End If
        End Set
    End Property
    Private _Quantity As Double

    ''' <summary>
    ''' No Metadata Documentation available.
    ''' </summary>
    <Global.System.Data.Objects.DataClasses.EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),
     Global.System.Runtime.Serialization.DataMemberAttribute()>
    Public Property Unit() As String
        Get
            Return _Unit
        End Get
        Set(value As String)
            Me.ReportPropertyChanging("Unit")
            ' Unit accepts Nothing and reports on every assignment.
            Me._Unit = Global.System.Data.Objects.DataClasses.StructuralObject.SetValidValue(value, True, "Unit")
            Me.ReportPropertyChanged("Unit")
        End Set
    End Property
    Private _Unit As String

    ''' <summary>
    ''' No Metadata Documentation available.
    ''' </summary>
    <Global.System.Data.Objects.DataClasses.EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),
     Global.System.Runtime.Serialization.DataMemberAttribute()>
    Public Property ProjectLetterLibraryID() As Global.System.Nullable(Of Integer)
        Get
            Return _ProjectLetterLibraryID
        End Get
        Set(value As Global.System.Nullable(Of Integer))
            Me.ReportPropertyChanging("ProjectLetterLibraryID")
            ' The Nullable(Of Integer) overload accepts a value with no content, so clearing the
            ' library reference stores Nothing rather than 0.
            Me._ProjectLetterLibraryID = Global.System.Data.Objects.DataClasses.StructuralObject.SetValidValue(value, "ProjectLetterLibraryID")
            Me.ReportPropertyChanged("ProjectLetterLibraryID")
        End Set
    End Property
    Private _ProjectLetterLibraryID As Global.System.Nullable(Of Integer)

    ''' <summary>
    ''' No Metadata Documentation available.
    ''' </summary>
    <Global.System.Data.Objects.DataClasses.EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),
     Global.System.Runtime.Serialization.DataMemberAttribute()>
    Public Property UserName() As String
        Get
            Return _UserName
        End Get
        Set(value As String)
            Me.ReportPropertyChanging("UserName")
            ' UserName accepts Nothing, and nothing in this class fills it automatically.
            Me._UserName = Global.System.Data.Objects.DataClasses.StructuralObject.SetValidValue(value, True, "UserName")
            Me.ReportPropertyChanged("UserName")
        End Set
    End Property
    Private _UserName As String

    ''' <summary>
    ''' No Metadata Documentation available.
    ''' </summary>
    <Global.System.Data.Objects.DataClasses.EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),
     Global.System.Runtime.Serialization.DataMemberAttribute()>
    Public Property CreateTime() As Global.System.Nullable(Of Date)
        Get
            Return _CreateTime
        End Get
        Set(value As Global.System.Nullable(Of Date))
            Me.ReportPropertyChanging("CreateTime")
            ' The date is stored as passed, with no conversion of kind or time zone in this
            ' setter.
            Me._CreateTime = Global.System.Data.Objects.DataClasses.StructuralObject.SetValidValue(value, "CreateTime")
            Me.ReportPropertyChanged("CreateTime")
        End Set
    End Property
    Private _CreateTime As Global.System.Nullable(Of Date)

    ''' <summary>
    ''' No Metadata Documentation available.
    ''' </summary>
    <Global.System.Data.Objects.DataClasses.EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),
     Global.System.Runtime.Serialization.DataMemberAttribute()>
    Public Property LetterCode() As String
        Get
            Return _LetterCode
        End Get
        Set(value As String)
            Me.ReportPropertyChanging("LetterCode")
            ' LetterCode is set independently of ProjectLetterLibraryID, and neither setter
            ' updates the other.
            Me._LetterCode = Global.System.Data.Objects.DataClasses.StructuralObject.SetValidValue(value, True, "LetterCode")
            Me.ReportPropertyChanged("LetterCode")
        End Set
    End Property
    Private _LetterCode As String

    ''' <summary>
    ''' No Metadata Documentation available.
    ''' </summary>
    <Global.System.Data.Objects.DataClasses.EdmScalarPropertyAttribute(EntityKeyProperty:=true, IsNullable:=false),
     Global.System.Runtime.Serialization.DataMemberAttribute()>
    Public Property LocationCode() As String
        Get
            Return _LocationCode
        End Get
        Set(value As String)
            ' LocationCode follows the same guarded, non-nullable key pattern, and the factory
            ' supplies it as the fifth key argument.
            If (Me._LocationCode <> value) Then
                Me.ReportPropertyChanging("LocationCode")
                ' Nothing is rejected here, just as for the other string keys, once the guard
                ' finds a difference.
                Me._LocationCode = Global.System.Data.Objects.DataClasses.StructuralObject.SetValidValue(value, False, "LocationCode")
                Me.ReportPropertyChanged("LocationCode")
            End If
        End Set
    End Property
    Private _LocationCode As String

    ''' <summary>
    ''' No Metadata Documentation available.
    ''' </summary>
    <Global.System.Data.Objects.DataClasses.EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),
     Global.System.Runtime.Serialization.DataMemberAttribute()>
    Public Property SpaceCode() As String
        Get
            Return _SpaceCode
        End Get
        Set(value As String)
            Me.ReportPropertyChanging("SpaceCode")
            ' SpaceCode is stored independently of Space_ID, so the two may disagree unless
            ' callers set both.
            Me._SpaceCode = Global.System.Data.Objects.DataClasses.StructuralObject.SetValidValue(value, True, "SpaceCode")
            Me.ReportPropertyChanged("SpaceCode")
        End Set
    End Property
    Private _SpaceCode As String

    ''' <summary>
    ''' No Metadata Documentation available.
    ''' </summary>
    <Global.System.Data.Objects.DataClasses.EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),
     Global.System.Runtime.Serialization.DataMemberAttribute()>
    Public Property BuildingElement() As String
        Get
            Return _BuildingElement
        End Get
        Set(value As String)
            Me.ReportPropertyChanging("BuildingElement")
            ' BuildingElement and BuildingElementID are likewise set separately, and neither
            ' setter derives one from the other.
            Me._BuildingElement = Global.System.Data.Objects.DataClasses.StructuralObject.SetValidValue(value, True, "BuildingElement")
            Me.ReportPropertyChanged("BuildingElement")
        End Set
    End Property
    Private _BuildingElement As String

    ''' <summary>
    ''' No Metadata Documentation available.
    ''' </summary>
    <Global.System.Data.Objects.DataClasses.EdmScalarPropertyAttribute(EntityKeyProperty:=true, IsNullable:=false),
     Global.System.Runtime.Serialization.DataMemberAttribute()>
    Public Property ComponentID() As Integer
        Get
            Return _ComponentID
        End Get
        Set(value As Integer)
            ' ComponentID is the last key member. Like ProjectID, it starts at 0, so the factory
            ' reports a change only for a non-zero value.
            If (Me._ComponentID <> value) Then
                Me.ReportPropertyChanging("ComponentID")
                Me._ComponentID = Global.System.Data.Objects.DataClasses.StructuralObject.SetValidValue(value, "ComponentID")
                Me.ReportPropertyChanged("ComponentID")
            End If
        End Set
    End Property
    ''' <summary>
    ''' This backing field completes the six-part key. Two instances share an identity only when all
    ''' six key values match.
    ''' </summary>
    Private _ComponentID As Integer

    ''' <summary>
    ''' No Metadata Documentation available.
    ''' </summary>
    <Global.System.Data.Objects.DataClasses.EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),
     Global.System.Runtime.Serialization.DataMemberAttribute()>
    Public Property Space_ID() As Global.System.Nullable(Of Integer)
        Get
            Return _Space_ID
        End Get
        Set(value As Global.System.Nullable(Of Integer))
            Me.ReportPropertyChanging("Space_ID")
            ' Nothing is accepted and stored as is, and the setter reports the change even when
            ' the value repeats.
            Me._Space_ID = Global.System.Data.Objects.DataClasses.StructuralObject.SetValidValue(value, "Space_ID")
            Me.ReportPropertyChanged("Space_ID")
        End Set
    End Property
    Private _Space_ID As Global.System.Nullable(Of Integer)

    ''' <summary>
    ''' No Metadata Documentation available.
    ''' </summary>
    <Global.System.Data.Objects.DataClasses.EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),
     Global.System.Runtime.Serialization.DataMemberAttribute()>
    Public Property BuildingElementID() As Global.System.Nullable(Of Integer)
        Get
            Return _BuildingElementID
        End Get
        Set(value As Global.System.Nullable(Of Integer))
            Me.ReportPropertyChanging("BuildingElementID")
            ' This setter follows the same nullable, always-reporting pattern as Space_ID and
            ' ProjectLetterLibraryID.
            Me._BuildingElementID = Global.System.Data.Objects.DataClasses.StructuralObject.SetValidValue(value, "BuildingElementID")
            Me.ReportPropertyChanged("BuildingElementID")
        End Set
    End Property
    ''' <summary>
    ''' This field holds Nothing until assigned, since the factory does not set it.
    ''' </summary>
    Private _BuildingElementID As Global.System.Nullable(Of Integer)

End Class
End Namespace
