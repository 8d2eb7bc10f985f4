' Defines three Entity Framework entity classes: LetterConnect, LetterWorkingGroup and
' LocationSnapshot. Each derives from EntityObject, so an ObjectContext can track, serialize and
' relate them. Each class offers a shared factory method that fills exactly its non-nullable
' scalar properties, and its nullable properties start as Nothing. Every scalar setter wraps its
' assignment between ReportPropertyChanging and ReportPropertyChanged so the change tracker sees
' the old and new value, and key setters skip both calls when the value is unchanged. Navigation
' properties keep no fields of their own; they look up EntityReference objects in the entity's
' RelationshipManager by relationship and role name on every access.
Option Strict On
Option Explicit On

Imports System
Imports System.Object
Imports System.Xml.Serialization
Imports System.Runtime.Serialization
Imports System.ComponentModel.DataAnnotations
Imports System.Data.Objects
Imports System.Data.Objects.DataClasses
Imports System.Data.EntityClient
Imports System.ComponentModel

Namespace TCMBudgetModel

    '''<summary>
    '''No Metadata Documentation available.
    '''</summary>
    <EdmEntityTypeAttribute(NamespaceName:="TCMBudgetModel", Name:="LetterConnect"), Serializable(), DataContract(IsReference:=True)> _
    Public Partial Class LetterConnect
        Inherits EntityObject
        
        #Region "Factory Method"
        
        '''<summary>
        '''Create a new LetterConnect object.
        '''</summary>
        '''<param name="letterConnectID">Initial value of the LetterConnectID property.</param>
        '''<param name="letterCode">Initial value of the LetterCode property.</param>
        '''<param name="userName">Initial value of the UserName property.</param>
        '''<param name="scheduleQuantity">Initial value of the ScheduleQuantity property.</param>
        '''<param name="summa">Initial value of the Summa property.</param>
        '''<param name="projectLetterLibrary_ID">Initial value of the ProjectLetterLibrary_ID property.</param>
        '''<param name="connectType">Initial value of the ConnectType property.</param>
        '''<param name="sijainti_Tunnus">Initial value of the Sijainti_Tunnus property.</param>
        Public Shared Function CreateLetterConnect(letterConnectID As Global.System.Guid, letterCode As String, userName As String, scheduleQuantity As Double, summa As Short, projectLetterLibrary_ID As Integer, connectType As Integer, sijainti_Tunnus As String) As LetterConnect
            ' Builds a detached LetterConnect holding its eight non-nullable values, while
            ' BuildingElementID, ComponentID, ResourceID, Tila_ID and the three dates stay Nothing
            ' until assigned. Each assignment runs through the property setter, so a Nothing
            ' letterCode, userName or sijainti_Tunnus makes SetValidValue throw a
            ' ConstraintException and no object is returned. The result is not attached to any
            ' context; the caller must add it before it can be saved.
            Dim letterConnect As New LetterConnect()
            ' Goes through the key setter, which compares against the field before notifying;
            ' because a freshly created instance is not tracked by any context, the key can still
            ' be assigned here without a key-change error.
            letterConnect.LetterConnectID = letterConnectID
            letterConnect.LetterCode = letterCode
            letterConnect.UserName = userName
            letterConnect.ScheduleQuantity = scheduleQuantity
            ' Summa is a Short, so it only holds -32768 to 32767. Because Option Strict On forbids
            ' implicit narrowing, a caller holding an Integer such as 40000 must convert it
            ' explicitly, and CShort(40000) throws an OverflowException before this factory is
            ' reached.
            letterConnect.Summa = summa
            ' Only the scalar ProjectLetterLibrary_ID is set here; the ProjectLetterLibrary
            ' navigation property is not assigned by this factory, and the setters in this class
            ' do not copy one into the other.
            letterConnect.ProjectLetterLibrary_ID = projectLetterLibrary_ID
            letterConnect.ConnectType = connectType
            letterConnect.Sijainti_Tunnus = sijainti_Tunnus
            ' Returns the new instance still detached, so it has no EntityKey and no related
            ' entities until a context adds or attaches it.
            Return letterConnect
        End Function

        #End Region

        #Region "Primitive Properties"
        
        '''<summary>
        '''No Metadata Documentation available.
        '''</summary>
        <EdmScalarPropertyAttribute(EntityKeyProperty:=True, IsNullable:=false), DataMemberAttribute()>  _
        Public Property LetterConnectID() As Global.System.Guid
            Get
                ' Returns the backing field directly; reading a scalar property never runs a query
                ' or raises a change notification.
                Return Me._LetterConnectID
            End Get
            Set (value As Global.System.Guid)
                ' Guards the notification pair so that writing back the current key, for example
                ' the same Guid after a round trip, does nothing. Without the guard
                ' ReportPropertyChanging would run for a key property, which the Entity Framework
                ' rejects with an InvalidOperationException on an entity the context already
                ' tracks.
                If (Me._LetterConnectID <> value) Then
                    Me.ReportPropertyChanging("LetterConnectID")
                    ' For a Guid, SetValidValue returns the value unchanged, so the field receives
                    ' exactly what was passed in.
                    Me._LetterConnectID = StructuralObject.SetValidValue(value, "LetterConnectID")
                    ' Runs after the field is written so listeners reading the property see the
                    ' new value; the Changing and Changed calls must stay on either side of the
                    ' assignment in this order.
                    Me.ReportPropertyChanged("LetterConnectID")
                End If
            End Set
        End Property
        ''' <summary>
        ''' Backing store for the entity key; once the object is attached, the context identifies it
        ''' by this value, so two tracked LetterConnect objects cannot share it.
        ''' </summary>
        Private _LetterConnectID As Global.System.Guid
        
        '''<summary>
        '''No Metadata Documentation available.
        '''</summary>
        <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=False), DataMemberAttribute()>  _
        Public Property LetterCode() As String
            Get
                Return Me._LetterCode
            End Get
            Set (value As String)
                ' Unlike the key setter, this one has no equality check, so assigning the same
                ' string again still raises both change notifications.
                Me.ReportPropertyChanging("LetterCode")
                ' The false argument declares the column non-nullable, so SetValidValue throws a
                ' ConstraintException for Nothing and the field keeps its previous contents.
                Me._LetterCode = StructuralObject.SetValidValue(value, false, "LetterCode")
                Me.ReportPropertyChanged("LetterCode")
            End Set
        End Property
        Private _LetterCode As String
        
        '''<summary>
        '''No Metadata Documentation available.
        '''</summary>
        <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=True), DataMemberAttribute()>  _
        Public Property BuildingElementID() As Global.System.Nullable(Of Integer)
            Get
                ' Nothing means this scalar links no building element; the BuildingElement1
                ' navigation property is managed separately through the RelationshipManager and is
                ' not read from this field here.
                Return Me._BuildingElementID
            End Get
            Set (value As Global.System.Nullable(Of Integer))
                Me.ReportPropertyChanging("BuildingElementID")
                ' For a nullable Integer, SetValidValue passes the value through, so assigning
                ' Nothing clears the field instead of failing.
                Me._BuildingElementID = StructuralObject.SetValidValue(value, "BuildingElementID")
                Me.ReportPropertyChanged("BuildingElementID")
            End Set
        End Property
        ''' <summary>
        ''' Nullable backing field; Nothing stands for a column with no value.
        ''' </summary>
        Private _BuildingElementID As Global.System.Nullable(Of Integer)
        
        '''<summary>
        '''No Metadata Documentation available.
        '''</summary>
        <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=True), DataMemberAttribute()>  _
        Public Property ComponentID() As Global.System.Nullable(Of Integer)
            Get
                Return Me._ComponentID
            End Get
            Set (value As Global.System.Nullable(Of Integer))
                ' Same nullable pattern as BuildingElementID; this setter does not touch the
                ' Component1 navigation property.
                Me.ReportPropertyChanging("ComponentID")
                Me._ComponentID = StructuralObject.SetValidValue(value, "ComponentID")
                Me.ReportPropertyChanged("ComponentID")
            End Set
        End Property
        Private _ComponentID As Global.System.Nullable(Of Integer)
        
        '''<summary>
        '''No Metadata Documentation available.
        '''</summary>
        <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=True), DataMemberAttribute()>  _
        Public Property ResourceID() As Global.System.Nullable(Of Integer)
            Get
                Return Me._ResourceID
            End Get
            Set (value As Global.System.Nullable(Of Integer))
                ' Same nullable pattern; the Resource1 navigation property neither reads nor
                ' writes ResourceID in this class.
                Me.ReportPropertyChanging("ResourceID")
                Me._ResourceID = StructuralObject.SetValidValue(value, "ResourceID")
                Me.ReportPropertyChanged("ResourceID")
            End Set
        End Property
        Private _ResourceID As Global.System.Nullable(Of Integer)
        
        '''<summary>
        '''No Metadata Documentation available.
        '''</summary>
        <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=True), DataMemberAttribute()>  _
        Public Property CreateTime() As Global.System.Nullable(Of Date)
            Get
                Return Me._CreateTime
            End Get
            Set (value As Global.System.Nullable(Of Date))
                ' Neither the factory nor this setter fills in a timestamp; CreateTime remains
                ' Nothing unless a caller assigns it.
                Me.ReportPropertyChanging("CreateTime")
                Me._CreateTime = StructuralObject.SetValidValue(value, "CreateTime")
                Me.ReportPropertyChanged("CreateTime")
            End Set
        End Property
        Private _CreateTime As Global.System.Nullable(Of Date)
        
        '''<summary>
        '''No Metadata Documentation available.
        '''</summary>
        <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=False), DataMemberAttribute()>  _
        Public Property UserName() As String
            Get
                Return Me._UserName
            End Get
            Set (value As String)
                Me.ReportPropertyChanging("UserName")
                ' Non-nullable string like LetterCode, so a Nothing user name throws before the
                ' field changes.
                Me._UserName = StructuralObject.SetValidValue(value, false, "UserName")
                Me.ReportPropertyChanged("UserName")
            End Set
        End Property
        Private _UserName As String
        
        '''<summary>
        '''No Metadata Documentation available.
        '''</summary>
        <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=False), DataMemberAttribute()>  _
        Public Property ScheduleQuantity() As Double
            Get
                Return Me._ScheduleQuantity
            End Get
            Set (value As Double)
                ' No range check is applied, so negative or fractional quantities such as -2.5 are
                ' stored as given.
                Me.ReportPropertyChanging("ScheduleQuantity")
                Me._ScheduleQuantity = StructuralObject.SetValidValue(value, "ScheduleQuantity")
                Me.ReportPropertyChanged("ScheduleQuantity")
            End Set
        End Property
        Private _ScheduleQuantity As Double
        
        '''<summary>
        '''No Metadata Documentation available.
        '''</summary>
        <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=True), DataMemberAttribute()>  _
        Public Property StartDate() As Global.System.Nullable(Of Date)
            Get
                Return Me._StartDate
            End Get
            Set (value As Global.System.Nullable(Of Date))
                ' StartDate and EndDate are validated independently, and nothing here stops an
                ' EndDate earlier than StartDate, so a caller that needs that order must check it.
                Me.ReportPropertyChanging("StartDate")
                Me._StartDate = StructuralObject.SetValidValue(value, "StartDate")
                Me.ReportPropertyChanged("StartDate")
            End Set
        End Property
        Private _StartDate As Global.System.Nullable(Of Date)
        
        '''<summary>
        '''No Metadata Documentation available.
        '''</summary>
        <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=True), DataMemberAttribute()>  _
        Public Property EndDate() As Global.System.Nullable(Of Date)
            Get
                Return Me._EndDate
            End Get
            Set (value As Global.System.Nullable(Of Date))
                ' Either date may be Nothing while the other holds a value.
                Me.ReportPropertyChanging("EndDate")
                Me._EndDate = StructuralObject.SetValidValue(value, "EndDate")
                Me.ReportPropertyChanged("EndDate")
            End Set
        End Property
        Private _EndDate As Global.System.Nullable(Of Date)
        
        '''<summary>
        '''No Metadata Documentation available.
        '''</summary>
        <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=False), DataMemberAttribute()>  _
        Public Property Summa() As Short
            Get
                Return Me._Summa
            End Get
            Set (value As Short)
                Me.ReportPropertyChanging("Summa")
                ' SetValidValue passes a Short through unchanged; the only limits are those of the
                ' Short type itself.
                Me._Summa = StructuralObject.SetValidValue(value, "Summa")
                Me.ReportPropertyChanged("Summa")
            End Set
        End Property
        Private _Summa As Short
        
        '''<summary>
        '''No Metadata Documentation available.
        '''</summary>
        <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=False), DataMemberAttribute()>  _
        Public Property ProjectLetterLibrary_ID() As Integer
            Get
                Return Me._ProjectLetterLibrary_ID
            End Get
            Set (value As Integer)
                Me.ReportPropertyChanging("ProjectLetterLibrary_ID")
                ' Changing this scalar does not update the ProjectLetterLibrary reference, and
                ' assigning that reference does not write this property through these setters.
                Me._ProjectLetterLibrary_ID = StructuralObject.SetValidValue(value, "ProjectLetterLibrary_ID")
                Me.ReportPropertyChanged("ProjectLetterLibrary_ID")
            End Set
        End Property
        Private _ProjectLetterLibrary_ID As Integer
        
        '''<summary>
        '''No Metadata Documentation available.
        '''</summary>
        <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=False), DataMemberAttribute()>  _
        Public Property ConnectType() As Integer
            Get
                Return Me._ConnectType
            End Get
            Set (value As Integer)
                Me.ReportPropertyChanging("ConnectType")
                ' Any Integer is accepted; this class defines or checks no set of allowed
                ' ConnectType values.
                Me._ConnectType = StructuralObject.SetValidValue(value, "ConnectType")
                Me.ReportPropertyChanged("ConnectType")
            End Set
        End Property
        Private _ConnectType As Integer
        
        '''<summary>
        '''No Metadata Documentation available.
        '''</summary>
        <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=False), DataMemberAttribute()>  _
        Public Property Sijainti_Tunnus() As String
            Get
                Return Me._Sijainti_Tunnus
            End Get
            Set (value As String)
                Me.ReportPropertyChanging("Sijainti_Tunnus")
                ' Third non-nullable string of this entity, enforced the same way as LetterCode
                ' and UserName.
                Me._Sijainti_Tunnus = StructuralObject.SetValidValue(value, false, "Sijainti_Tunnus")
                Me.ReportPropertyChanged("Sijainti_Tunnus")
            End Set
        End Property
        Private _Sijainti_Tunnus As String
        
        '''<summary>
        '''No Metadata Documentation available.
        '''</summary>
        <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=True), DataMemberAttribute()>  _
        Public Property Tila_ID() As Global.System.Nullable(Of Integer)
            Get
                Return Me._Tila_ID
            End Get
            Set (value As Global.System.Nullable(Of Integer))
                Me.ReportPropertyChanging("Tila_ID")
                ' Nullable like the other identifier columns; no navigation property in this class
                ' reads it.
                Me._Tila_ID = StructuralObject.SetValidValue(value, "Tila_ID")
                Me.ReportPropertyChanged("Tila_ID")
            End Set
        End Property
        Private _Tila_ID As Global.System.Nullable(Of Integer)
        
        #End Region

        #Region "Navigation Properties"
        
        '''<summary>
        '''No Metadata Documentation available.
        '''</summary>
        <XmlIgnoreAttribute(),SoapIgnoreAttribute(),DataMemberAttribute(),EdmRelationshipNavigationPropertyAttribute("TCMBudgetModel","ProjectLetterLibraryLetterConnect", "ProjectLetterLibrary")> _
        Public Property ProjectLetterLibrary() As ProjectLetterLibrary
            Get
                ' Looks up the EntityReference for the ProjectLetterLibrary role of the
                ' ProjectLetterLibraryLetterConnect relationship on every call and returns its
                ' Value. That Value is Nothing when no related entity has been loaded or attached,
                ' and the getter itself does not call Load.
                Return CType(Me, IEntityWithRelationships).RelationshipManager.GetRelatedReference(Of ProjectLetterLibrary)("TCMBudgetModel.ProjectLetterLibraryLetterConnect", "ProjectLetterLibrary").Value
            End Get
            Set (value As ProjectLetterLibrary)
                ' Assigning through Value replaces whichever entity is currently related, and
                ' assigning Nothing removes the link; this setter leaves the
                ' ProjectLetterLibrary_ID field untouched.
                CType(Me,IEntityWithRelationships).RelationshipManager.GetRelatedReference(Of ProjectLetterLibrary)("TCMBudgetModel.ProjectLetterLibraryLetterConnect", "ProjectLetterLibrary").Value = value
            End Set
        End Property
        
        '''<summary>
        '''No Metadata Documentation available.
        '''</summary>
        <BrowsableAttribute(false),DataMemberAttribute()> _
        Public Property ProjectLetterLibraryReference() As EntityReference(Of ProjectLetterLibrary)
            Get
                ' Exposes the EntityReference itself so callers can call Load, check IsLoaded or
                ' read its EntityKey without the related object being present.
                Return CType(Me,IEntityWithRelationships).RelationshipManager.GetRelatedReference(Of ProjectLetterLibrary)("TCMBudgetModel.ProjectLetterLibraryLetterConnect", "ProjectLetterLibrary")
            End Get
            Set (value As EntityReference(Of ProjectLetterLibrary))
                ' A Nothing reference is ignored rather than clearing the relationship, so a
                ' serializer that supplies no value leaves the existing reference in place. A
                ' non-Nothing reference is handed to InitializeRelatedReference, which attaches
                ' that EntityReference to this entity's RelationshipManager, the route taken when
                ' an entity arrives through deserialization.
                If (Not (value) is Nothing) Then
                    CType(Me,IEntityWithRelationships).RelationshipManager.InitializeRelatedReference(Of ProjectLetterLibrary)("TCMBudgetModel.ProjectLetterLibraryLetterConnect", "ProjectLetterLibrary", value)
                End If
            End Set
        End Property
        
        '''<summary>
        '''No Metadata Documentation available.
        '''</summary>
        <XmlIgnoreAttribute(),SoapIgnoreAttribute(),DataMemberAttribute(),EdmRelationshipNavigationPropertyAttribute("TCMBudgetModel","BuildingElement1LetterConnect", "BuildingElement1")> _
        Public Property BuildingElement1() As BuildingElement1
            Get
                ' Same reference pattern as ProjectLetterLibrary, using the
                ' BuildingElement1LetterConnect relationship; the relationship and role strings
                ' must match the model metadata or the lookup fails at run time.
                Return CType(Me, IEntityWithRelationships).RelationshipManager.GetRelatedReference(Of BuildingElement1)("TCMBudgetModel.BuildingElement1LetterConnect", "BuildingElement1").Value
            End Get
            Set (value As BuildingElement1)
                ' Same replacement semantics as the ProjectLetterLibrary setter: assigning Nothing
                ' removes the BuildingElement1 link without changing BuildingElementID.
                CType(Me,IEntityWithRelationships).RelationshipManager.GetRelatedReference(Of BuildingElement1)("TCMBudgetModel.BuildingElement1LetterConnect", "BuildingElement1").Value = value
            End Set
        End Property
        
        '''<summary>
        '''No Metadata Documentation available.
        '''</summary>
        <BrowsableAttribute(false),DataMemberAttribute()> _
        Public Property BuildingElement1Reference() As EntityReference(Of BuildingElement1)
            Get
                ' Repeats the same relationship and role strings as BuildingElement1, so renaming
                ' the association in the model means changing both properties.
                Return CType(Me,IEntityWithRelationships).RelationshipManager.GetRelatedReference(Of BuildingElement1)("TCMBudgetModel.BuildingElement1LetterConnect", "BuildingElement1")
            End Get
            Set (value As EntityReference(Of BuildingElement1))
                ' Same Nothing guard as ProjectLetterLibraryReference.
                If (Not (value) is Nothing) Then
                    CType(Me,IEntityWithRelationships).RelationshipManager.InitializeRelatedReference(Of BuildingElement1)("TCMBudgetModel.BuildingElement1LetterConnect", "BuildingElement1", value)
                End If
            End Set
        End Property
        
        '''<summary>
        '''No Metadata Documentation available.
        '''</summary>
        <XmlIgnoreAttribute(),SoapIgnoreAttribute(),DataMemberAttribute(),EdmRelationshipNavigationPropertyAttribute("TCMBudgetModel","Component1LetterConnect", "Component1")> _
        Public Property Component1() As Component1
            Get
                ' Follows the Component1LetterConnect relationship in the same way; reading it
                ' returns Nothing when no Component1 is related or loaded.
                Return CType(Me, IEntityWithRelationships).RelationshipManager.GetRelatedReference(Of Component1)("TCMBudgetModel.Component1LetterConnect", "Component1").Value
            End Get
            Set (value As Component1)
                ' Replaces or, with Nothing, removes the Component1 link; ComponentID is not
                ' written here.
                CType(Me,IEntityWithRelationships).RelationshipManager.GetRelatedReference(Of Component1)("TCMBudgetModel.Component1LetterConnect", "Component1").Value = value
            End Set
        End Property
        
        '''<summary>
        '''No Metadata Documentation available.
        '''</summary>
        <BrowsableAttribute(false),DataMemberAttribute()> _
        Public Property Component1Reference() As EntityReference(Of Component1)
            Get
                Return CType(Me,IEntityWithRelationships).RelationshipManager.GetRelatedReference(Of Component1)("TCMBudgetModel.Component1LetterConnect", "Component1")
            End Get
            Set (value As EntityReference(Of Component1))
                ' Only a supplied EntityReference is passed to InitializeRelatedReference; Nothing
                ' leaves the current link alone.
                If (Not (value) is Nothing) Then
                    CType(Me,IEntityWithRelationships).RelationshipManager.InitializeRelatedReference(Of Component1)("TCMBudgetModel.Component1LetterConnect", "Component1", value)
                End If
            End Set
        End Property
        
        '''<summary>
        '''No Metadata Documentation available.
        '''</summary>
        <XmlIgnoreAttribute(),SoapIgnoreAttribute(),DataMemberAttribute(),EdmRelationshipNavigationPropertyAttribute("TCMBudgetModel","Resource1LetterConnect", "Resource1")> _
        Public Property Resource1() As Resource1
            Get
                ' Resource1 navigation through the Resource1LetterConnect relationship, with the
                ' same get-and-replace semantics as the other references.
                Return CType(Me, IEntityWithRelationships).RelationshipManager.GetRelatedReference(Of Resource1)("TCMBudgetModel.Resource1LetterConnect", "Resource1").Value
            End Get
            Set (value As Resource1)
                ' Writes only the relationship; ResourceID keeps whatever value it had.
                CType(Me,IEntityWithRelationships).RelationshipManager.GetRelatedReference(Of Resource1)("TCMBudgetModel.Resource1LetterConnect", "Resource1").Value = value
            End Set
        End Property
        
        '''<summary>
        '''No Metadata Documentation available.
        '''</summary>
        <BrowsableAttribute(false),DataMemberAttribute()> _
        Public Property Resource1Reference() As EntityReference(Of Resource1)
            Get
                Return CType(Me,IEntityWithRelationships).RelationshipManager.GetRelatedReference(Of Resource1)("TCMBudgetModel.Resource1LetterConnect", "Resource1")
            End Get
            Set (value As EntityReference(Of Resource1))
                ' Same guard; a Nothing value leaves the current Resource1 link unchanged.
                If (Not (value) is Nothing) Then
                    CType(Me,IEntityWithRelationships).RelationshipManager.InitializeRelatedReference(Of Resource1)("TCMBudgetModel.Resource1LetterConnect", "Resource1", value)
                End If
            End Set
        End Property
        
        '''<summary>
        '''No Metadata Documentation available.
        '''</summary>
        <XmlIgnoreAttribute(),SoapIgnoreAttribute(),DataMemberAttribute(),EdmRelationshipNavigationPropertyAttribute("TCMBudgetModel","SpaceLetterConnect", "Space")> _
        Public Property Space() As Space
            Get
                ' Space navigation through the SpaceLetterConnect relationship; as with the other
                ' references, the lookup happens on each read and write and no value is cached in
                ' this class.
                Return CType(Me, IEntityWithRelationships).RelationshipManager.GetRelatedReference(Of Space)("TCMBudgetModel.SpaceLetterConnect", "Space").Value
            End Get
            Set (value As Space)
                ' Assigning Nothing removes the Space link; no scalar field of this class is
                ' updated alongside it.
                CType(Me,IEntityWithRelationships).RelationshipManager.GetRelatedReference(Of Space)("TCMBudgetModel.SpaceLetterConnect", "Space").Value = value
            End Set
        End Property
        
        '''<summary>
        '''No Metadata Documentation available.
        '''</summary>
        <BrowsableAttribute(false),DataMemberAttribute()> _
        Public Property SpaceReference() As EntityReference(Of Space)
            Get
                Return CType(Me,IEntityWithRelationships).RelationshipManager.GetRelatedReference(Of Space)("TCMBudgetModel.SpaceLetterConnect", "Space")
            End Get
            Set (value As EntityReference(Of Space))
                If (Not (value) is Nothing) Then
                    CType(Me,IEntityWithRelationships).RelationshipManager.InitializeRelatedReference(Of Space)("TCMBudgetModel.SpaceLetterConnect", "Space", value)
                End If
            End Set
        End Property
        
        #End Region

    End Class

    '''<summary>
    '''No Metadata Documentation available.
    '''</summary>
    <EdmEntityTypeAttribute(NamespaceName:="TCMBudgetModel", Name:="LetterWorkingGroup"), Serializable(), DataContract(IsReference:=True)> _
    Public Partial Class LetterWorkingGroup
        Inherits EntityObject
        
        #Region "Factory Method"
        
        '''<summary>
        '''Create a new LetterWorkingGroup object.
        '''</summary>
        '''<param name="litteraWorkingGroup_ID">Initial value of the LitteraWorkingGroup_ID property.</param>
        '''<param name="litterarivi_ID">Initial value of the Litterarivi_ID property.</param>
        '''<param name="resourceTitle_ID">Initial value of the ResourceTitle_ID property.</param>
        '''<param name="amount">Initial value of the Amount property.</param>
        '''<param name="participantPercent">Initial value of the ParticipantPercent property.</param>
        '''<param name="workingConsumption">Initial value of the WorkingConsumption property.</param>
        '''<param name="unit">Initial value of the Unit property.</param>
        '''<param name="userName">Initial value of the UserName property.</param>
        '''<param name="duration">Initial value of the Duration property.</param>
        Public Shared Function CreateLetterWorkingGroup(litteraWorkingGroup_ID As Global.System.Guid, litterarivi_ID As Integer, resourceTitle_ID As Global.System.Guid, amount As Integer, participantPercent As Double, workingConsumption As Double, unit As String, userName As String, duration As Double) As LetterWorkingGroup
            ' Builds a detached LetterWorkingGroup from its nine non-nullable values, leaving only
            ' CreateTime as Nothing. A Nothing unit or userName makes the Unit or UserName setter
            ' throw a ConstraintException, so no partly built object is returned.
            Dim letterWorkingGroup As New LetterWorkingGroup()
            letterWorkingGroup.LitteraWorkingGroup_ID = litteraWorkingGroup_ID
            letterWorkingGroup.Litterarivi_ID = litterarivi_ID
            ' ResourceTitle_ID is set as a plain Guid; the ResourceTitle navigation property is
            ' not assigned by this factory.
            letterWorkingGroup.ResourceTitle_ID = resourceTitle_ID
            letterWorkingGroup.Amount = amount
            ' ParticipantPercent is stored as given with no range check, so a value such as 150 or
            ' -10 passes this setter.
            letterWorkingGroup.ParticipantPercent = participantPercent
            letterWorkingGroup.WorkingConsumption = workingConsumption
            letterWorkingGroup.Unit = unit
            letterWorkingGroup.UserName = userName
            letterWorkingGroup.Duration = duration
            ' Returns the detached instance; its Letter and ResourceTitle references stay empty
            ' until they are set or loaded.
            Return letterWorkingGroup
        End Function

        #End Region

        #Region "Primitive Properties"
        
        '''<summary>
        '''No Metadata Documentation available.
        '''</summary>
        <EdmScalarPropertyAttribute(EntityKeyProperty:=True, IsNullable:=false), DataMemberAttribute()>  _
        Public Property LitteraWorkingGroup_ID() As Global.System.Guid
            Get
                Return Me._LitteraWorkingGroup_ID
            End Get
            Set (value As Global.System.Guid)
                ' Equality guard as on the LetterConnect key: writing the current Guid again
                ' raises no notifications, which avoids the key-change rejection on a tracked
                ' entity.
                If (Me._LitteraWorkingGroup_ID <> value) Then
                    Me.ReportPropertyChanging("LitteraWorkingGroup_ID")
                    Me._LitteraWorkingGroup_ID = StructuralObject.SetValidValue(value, "LitteraWorkingGroup_ID")
                    Me.ReportPropertyChanged("LitteraWorkingGroup_ID")
                End If
            End Set
        End Property
        Private _LitteraWorkingGroup_ID As Global.System.Guid
        
        '''<summary>
        '''No Metadata Documentation available.
        '''</summary>
        <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=False), DataMemberAttribute()>  _
        Public Property Litterarivi_ID() As Integer
            Get
                Return Me._Litterarivi_ID
            End Get
            Set (value As Integer)
                ' Plain Integer column; the setter accepts any value and raises the change pair on
                ' every assignment.
                Me.ReportPropertyChanging("Litterarivi_ID")
                Me._Litterarivi_ID = StructuralObject.SetValidValue(value, "Litterarivi_ID")
                Me.ReportPropertyChanged("Litterarivi_ID")
            End Set
        End Property
        Private _Litterarivi_ID As Integer
        
        '''<summary>
        '''No Metadata Documentation available.
        '''</summary>
        <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=False), DataMemberAttribute()>  _
        Public Property ResourceTitle_ID() As Global.System.Guid
            Get
                Return Me._ResourceTitle_ID
            End Get
            Set (value As Global.System.Guid)
                ' Although it is a Guid like the key, this column is not part of the key, so it
                ' has no equality guard and may be changed on a tracked entity.
                Me.ReportPropertyChanging("ResourceTitle_ID")
                Me._ResourceTitle_ID = StructuralObject.SetValidValue(value, "ResourceTitle_ID")
                Me.ReportPropertyChanged("ResourceTitle_ID")
            End Set
        End Property
        Private _ResourceTitle_ID As Global.System.Guid
        
        '''<summary>
        '''No Metadata Documentation available.
        '''</summary>
        <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=False), DataMemberAttribute()>  _
        Public Property Amount() As Integer
            Get
                Return Me._Amount
            End Get
            Set (value As Integer)
                Me.ReportPropertyChanging("Amount")
                ' Amount is an Integer with no lower bound applied, so zero or negative counts are
                ' stored unchanged.
                Me._Amount = StructuralObject.SetValidValue(value, "Amount")
                Me.ReportPropertyChanged("Amount")
            End Set
        End Property
        Private _Amount As Integer
        
        '''<summary>
        '''No Metadata Documentation available.
        '''</summary>
        <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=False), DataMemberAttribute()>  _
        Public Property ParticipantPercent() As Double
            Get
                Return Me._ParticipantPercent
            End Get
            Set (value As Double)
                Me.ReportPropertyChanging("ParticipantPercent")
                Me._ParticipantPercent = StructuralObject.SetValidValue(value, "ParticipantPercent")
                Me.ReportPropertyChanged("ParticipantPercent")
            End Set
        End Property
        Private _ParticipantPercent As Double
        
        '''<summary>
        '''No Metadata Documentation available.
        '''</summary>
        <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=False), DataMemberAttribute()>  _
        Public Property WorkingConsumption() As Double
            Get
                Return Me._WorkingConsumption
            End Get
            Set (value As Double)
                Me.ReportPropertyChanging("WorkingConsumption")
                ' WorkingConsumption is a Double with no validation beyond its type; this setter
                ' does not reject NaN or infinities.
                Me._WorkingConsumption = StructuralObject.SetValidValue(value, "WorkingConsumption")
                Me.ReportPropertyChanged("WorkingConsumption")
            End Set
        End Property
        Private _WorkingConsumption As Double
        
        '''<summary>
        '''No Metadata Documentation available.
        '''</summary>
        <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=False), DataMemberAttribute()>  _
        Public Property Unit() As String
            Get
                Return Me._Unit
            End Get
            Set (value As String)
                Me.ReportPropertyChanging("Unit")
                ' Unit is non-nullable, so SetValidValue rejects Nothing with a
                ' ConstraintException.
                Me._Unit = StructuralObject.SetValidValue(value, false, "Unit")
                Me.ReportPropertyChanged("Unit")
            End Set
        End Property
        Private _Unit As String
        
        '''<summary>
        '''No Metadata Documentation available.
        '''</summary>
        <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=True), DataMemberAttribute()>  _
        Public Property CreateTime() As Global.System.Nullable(Of Date)
            Get
                Return Me._CreateTime
            End Get
            Set (value As Global.System.Nullable(Of Date))
                Me.ReportPropertyChanging("CreateTime")
                ' This is the only nullable scalar in this class, and the factory never sets it.
                Me._CreateTime = StructuralObject.SetValidValue(value, "CreateTime")
                Me.ReportPropertyChanged("CreateTime")
            End Set
        End Property
        Private _CreateTime As Global.System.Nullable(Of Date)
        
        '''<summary>
        '''No Metadata Documentation available.
        '''</summary>
        <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=False), DataMemberAttribute()>  _
        Public Property UserName() As String
            Get
                Return Me._UserName
            End Get
            Set (value As String)
                Me.ReportPropertyChanging("UserName")
                ' Non-nullable like Unit; a Nothing user name is rejected before the field
                ' changes.
                Me._UserName = StructuralObject.SetValidValue(value, false, "UserName")
                Me.ReportPropertyChanged("UserName")
            End Set
        End Property
        Private _UserName As String
        
        '''<summary>
        '''No Metadata Documentation available.
        '''</summary>
        <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=False), DataMemberAttribute()>  _
        Public Property Duration() As Double
            Get
                Return Me._Duration
            End Get
            Set (value As Double)
                Me.ReportPropertyChanging("Duration")
                ' Duration is stored independently of WorkingConsumption and ParticipantPercent,
                ' and this class derives none of these values from the others.
                Me._Duration = StructuralObject.SetValidValue(value, "Duration")
                Me.ReportPropertyChanged("Duration")
            End Set
        End Property
        Private _Duration As Double
        
        #End Region

        #Region "Navigation Properties"
        
        '''<summary>
        '''No Metadata Documentation available.
        '''</summary>
        <XmlIgnoreAttribute(),SoapIgnoreAttribute(),DataMemberAttribute(),EdmRelationshipNavigationPropertyAttribute("TCMBudgetModel","LetterLetterWorkingGroup", "Letter")> _
        Public Property Letter() As Letter
            Get
                ' Follows the Letter role of the LetterLetterWorkingGroup relationship and returns
                ' its Value, which is Nothing until a Letter is loaded or attached; this getter
                ' does not consult Litterarivi_ID.
                Return CType(Me, IEntityWithRelationships).RelationshipManager.GetRelatedReference(Of Letter)("TCMBudgetModel.LetterLetterWorkingGroup", "Letter").Value
            End Get
            Set (value As Letter)
                ' Replaces the related Letter, or removes the link when given Nothing, without
                ' writing Litterarivi_ID.
                CType(Me,IEntityWithRelationships).RelationshipManager.GetRelatedReference(Of Letter)("TCMBudgetModel.LetterLetterWorkingGroup", "Letter").Value = value
            End Set
        End Property
        
        '''<summary>
        '''No Metadata Documentation available.
        '''</summary>
        <BrowsableAttribute(false),DataMemberAttribute()> _
        Public Property LetterReference() As EntityReference(Of Letter)
            Get
                Return CType(Me,IEntityWithRelationships).RelationshipManager.GetRelatedReference(Of Letter)("TCMBudgetModel.LetterLetterWorkingGroup", "Letter")
            End Get
            Set (value As EntityReference(Of Letter))
                ' Ignores Nothing so that an absent serialized reference does not wipe an existing
                ' Letter link.
                If (Not (value) is Nothing) Then
                    CType(Me,IEntityWithRelationships).RelationshipManager.InitializeRelatedReference(Of Letter)("TCMBudgetModel.LetterLetterWorkingGroup", "Letter", value)
                End If
            End Set
        End Property
        
        '''<summary>
        '''No Metadata Documentation available.
        '''</summary>
        <XmlIgnoreAttribute(),SoapIgnoreAttribute(),DataMemberAttribute(),EdmRelationshipNavigationPropertyAttribute("TCMBudgetModel","ResourceTitleLetterWorkingGroup", "ResourceTitle")> _
        Public Property ResourceTitle() As ResourceTitle
            Get
                ' ResourceTitle navigation through the ResourceTitleLetterWorkingGroup
                ' relationship; it is looked up afresh on each access.
                Return CType(Me, IEntityWithRelationships).RelationshipManager.GetRelatedReference(Of ResourceTitle)("TCMBudgetModel.ResourceTitleLetterWorkingGroup", "ResourceTitle").Value
            End Get
            Set (value As ResourceTitle)
                ' Setting the related ResourceTitle here does not write the ResourceTitle_ID
                ' scalar.
                CType(Me,IEntityWithRelationships).RelationshipManager.GetRelatedReference(Of ResourceTitle)("TCMBudgetModel.ResourceTitleLetterWorkingGroup", "ResourceTitle").Value = value
            End Set
        End Property
        
        '''<summary>
        '''No Metadata Documentation available.
        '''</summary>
        <BrowsableAttribute(false),DataMemberAttribute()> _
        Public Property ResourceTitleReference() As EntityReference(Of ResourceTitle)
            Get
                Return CType(Me,IEntityWithRelationships).RelationshipManager.GetRelatedReference(Of ResourceTitle)("TCMBudgetModel.ResourceTitleLetterWorkingGroup", "ResourceTitle")
            End Get
            Set (value As EntityReference(Of ResourceTitle))
                ' Same Nothing guard before handing the reference to InitializeRelatedReference.
                If (Not (value) is Nothing) Then
                    CType(Me,IEntityWithRelationships).RelationshipManager.InitializeRelatedReference(Of ResourceTitle)("TCMBudgetModel.ResourceTitleLetterWorkingGroup", "ResourceTitle", value)
                End If
            End Set
        End Property
        
        #End Region

    End Class

    '''<summary>
    '''No Metadata Documentation available.
    '''</summary>
    <EdmEntityTypeAttribute(NamespaceName:="TCMBudgetModel", Name:="LocationSnapshot"), Serializable(), DataContract(IsReference:=True)> _
    Public Partial Class LocationSnapshot
        Inherits EntityObject
        
        #Region "Factory Method"
        
        '''<summary>
        '''Create a new LocationSnapshot object.
        '''</summary>
        '''<param name="locationSnapshot_ID">Initial value of the LocationSnapshot_ID property.</param>
        '''<param name="code">Initial value of the Code property.</param>
        '''<param name="projectID">Initial value of the ProjectID property.</param>
        Public Shared Function CreateLocationSnapshot(locationSnapshot_ID As Integer, code As String, projectID As Integer) As LocationSnapshot
            ' Builds a detached LocationSnapshot from its key, code and project identifier, which
            ' are the only scalar properties of the class; a Nothing code throws a
            ' ConstraintException from the Code setter.
            Dim locationSnapshot As New LocationSnapshot()
            locationSnapshot.LocationSnapshot_ID = locationSnapshot_ID
            locationSnapshot.Code = code
            locationSnapshot.ProjectID = projectID
            ' Returns the detached snapshot with no Project1 reference attached.
            Return locationSnapshot
        End Function

        #End Region

        #Region "Primitive Properties"
        
        '''<summary>
        '''No Metadata Documentation available.
        '''</summary>
        <EdmScalarPropertyAttribute(EntityKeyProperty:=True, IsNullable:=false), DataMemberAttribute()>  _
        Public Property LocationSnapshot_ID() As Integer
            Get
                Return Me._LocationSnapshot_ID
            End Get
            Set (value As Integer)
                ' Integer key guard: assigning 5 to a snapshot whose key is already 5 raises no
                ' notifications, while assigning 6 notifies and, on a tracked entity, is rejected
                ' as a key change.
                If (Me._LocationSnapshot_ID <> value) Then
                    Me.ReportPropertyChanging("LocationSnapshot_ID")
                    Me._LocationSnapshot_ID = StructuralObject.SetValidValue(value, "LocationSnapshot_ID")
                    Me.ReportPropertyChanged("LocationSnapshot_ID")
                End If
            End Set
        End Property
        Private _LocationSnapshot_ID As Integer
        
        '''<summary>
        '''No Metadata Documentation available.
        '''</summary>
        <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=False), DataMemberAttribute()>  _
        Public Property Code() As String
            Get
                Return Me._Code
            End Get
            Set (value As String)
                Me.ReportPropertyChanging("Code")
                ' Code is non-nullable, so SetValidValue rejects Nothing and the field keeps its
                ' prior value.
                Me._Code = StructuralObject.SetValidValue(value, false, "Code")
                Me.ReportPropertyChanged("Code")
            End Set
        End Property
        Private _Code As String
        
        '''<summary>
        '''No Metadata Documentation available.
        '''</summary>
        <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=False), DataMemberAttribute()>  _
        Public Property ProjectID() As Integer
            Get
                Return Me._ProjectID
            End Get
            Set (value As Integer)
                Me.ReportPropertyChanging("ProjectID")
                ' ProjectID is a plain Integer, and the Project1 navigation property below neither
                ' reads nor writes it.
                Me._ProjectID = StructuralObject.SetValidValue(value, "ProjectID")
                Me.ReportPropertyChanged("ProjectID")
            End Set
        End Property
        Private _ProjectID As Integer
        
        #End Region

        #Region "Navigation Properties"
        
        '''<summary>
        '''No Metadata Documentation available.
        '''</summary>
        <XmlIgnoreAttribute(),SoapIgnoreAttribute(),DataMemberAttribute(),EdmRelationshipNavigationPropertyAttribute("TCMBudgetModel","Project1LocationSnapshot", "Project1")> _
        Public Property Project1() As Project1
            Get
                ' Reads the Project1 end of the Project1LocationSnapshot relationship and returns
                ' Nothing when no related object is present.
                Return CType(Me, IEntityWithRelationships).RelationshipManager.GetRelatedReference(Of Project1)("TCMBudgetModel.Project1LocationSnapshot", "Project1").Value
            End Get
            Set (value As Project1)
                ' Replaces or, with Nothing, removes the Project1 link while ProjectID stays as it
                ' was.
                CType(Me,IEntityWithRelationships).RelationshipManager.GetRelatedReference(Of Project1)("TCMBudgetModel.Project1LocationSnapshot", "Project1").Value = value
            End Set
        End Property
        
        '''<summary>
        '''No Metadata Documentation available.
        '''</summary>
        <BrowsableAttribute(false),DataMemberAttribute()> _
        Public Property Project1Reference() As EntityReference(Of Project1)
            Get
                Return CType(Me,IEntityWithRelationships).RelationshipManager.GetRelatedReference(Of Project1)("TCMBudgetModel.Project1LocationSnapshot", "Project1")
            End Get
            Set (value As EntityReference(Of Project1))
                ' Nothing is ignored, and a supplied EntityReference is attached through
                ' InitializeRelatedReference, as with the LetterConnect references.
                If (Not (value) is Nothing) Then
                    CType(Me,IEntityWithRelationships).RelationshipManager.InitializeRelatedReference(Of Project1)("TCMBudgetModel.Project1LocationSnapshot", "Project1", value)
                End If
            End Set
        End Property
        
        #End Region

    End Class

End Namespace
