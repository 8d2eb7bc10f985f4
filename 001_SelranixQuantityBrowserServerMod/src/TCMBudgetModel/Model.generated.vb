' Defines the Entity Framework entity class for the "Letter" type of the TCMBudgetModel conceptual
' model, built on the ObjectContext-era EntityObject base. Each scalar property wraps a private
' backing field. Its setter calls ReportPropertyChanging, then validates through
' StructuralObject.SetValidValue, then calls ReportPropertyChanged, so the object's change tracker
' sees every assignment. Navigation properties hold no fields of their own; they go through the
' RelationshipManager, keyed by association and role name strings that must match the model
' metadata. The shared CreateLetter factory fills the non-nullable scalars except ExternalLock,
' which starts out as an empty string through its field initializer.
Option Strict Off
Option Explicit On

Imports System
Imports System.ComponentModel
Imports System.Runtime.Serialization
Imports System.Data.Objects
Imports System.Data.EntityClient
Imports System.Data.Objects.DataClasses
Imports System.Xml.Serialization

Namespace TCMBudgetModel
''' <summary>
''' EdmEntityTypeAttribute binds this class to the conceptual entity type "Letter" in namespace
''' TCMBudgetModel, and the property attributes below are matched against that type's members.
''' DataContract with IsReference set to True keeps object identity during WCF serialization, so a
''' related entity reached by more than one navigation path is written once rather than duplicated
''' or looping.
''' </summary>
<Serializable(),  _
 EdmEntityTypeAttribute(NamespaceName:="TCMBudgetModel", Name:="Letter"),  _
 DataContractAttribute(IsReference:=True)>  _
Public Class Letter
    Inherits EntityObject
    
    '<summary>
    'Create a new Letter object.
    '</summary>
    '<param name="id">Initial value of the ID property.</param>
    '<param name="projectID">Initial value of the ProjectID property.</param>
    '<param name="projektiLitteraNimikkeisto_ID">Initial value of the ProjektiLitteraNimikkeisto_ID property.</param>
    '<param name="tunnus">Initial value of the Tunnus property.</param>
    '<param name="kapasiteetti">Initial value of the Kapasiteetti property.</param>
    '<param name="userName">Initial value of the UserName property.</param>
    '<param name="scheduleQuantity">Initial value of the ScheduleQuantity property.</param>
    '<param name="workingConsumption">Initial value of the WorkingConsumption property.</param>
    '<param name="duration">Initial value of the Duration property.</param>
    '<param name="detailLevel">Initial value of the DetailLevel property.</param>
    '<param name="state">Initial value of the State property.</param>
    Public Shared Function CreateLetter(ByVal id As Integer, ByVal projectID As Integer, ByVal tunnus As String, ByVal kapasiteetti As Double, ByVal projektiLitteraNimikkeisto_ID As Integer, ByVal workingConsumption As Double, ByVal scheduleQuantity As Double, ByVal userName As String, ByVal duration As Double, ByVal detailLevel As Short, ByVal state As Short) As Letter
        ' The signature's parameter order differs from the order of the param comments above
        ' (tunnus comes third, projektiLitteraNimikkeisto_ID fifth), so positional callers must
        ' follow the signature. Each assignment goes through the property setter, so the change
        ' notifications fire even on this new, detached object. Passing Nothing for tunnus or
        ' userName fails inside SetValidValue, because those properties are declared non-nullable.
        Dim newLetter As New Letter()
        newLetter.ID = id
        newLetter.ProjectID = projectID
        newLetter.Tunnus = tunnus
        newLetter.Kapasiteetti = kapasiteetti
        newLetter.ProjektiLitteraNimikkeisto_ID = projektiLitteraNimikkeisto_ID
        newLetter.WorkingConsumption = workingConsumption
        newLetter.ScheduleQuantity = scheduleQuantity
        newLetter.UserName = userName
        newLetter.Duration = duration
        newLetter.DetailLevel = detailLevel
        newLetter.State = state
        Return newLetter
    End Function
    
    '''<summary>
    '''No Metadata Documentation available.
    '''</summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=true, IsNullable:=false),  _
     DataMemberAttribute()>  _
    Public Property ID() As Integer
        Get
            Return Me._ID
        End Get
        Set
            ' Only the key property has this equality guard, so assigning an ID equal to the
            ' current one is a no-op with no notifications. A different value goes through
            ' ReportPropertyChanging, which the Entity Framework rejects for key members once the
            ' entity is attached to a context; change the key only on detached objects.
            If (Me._ID <> value) Then
                Me.ReportPropertyChanging("ID")
                Me._ID = StructuralObject.SetValidValue(value, "ID")
                Me.ReportPropertyChanged("ID")
            End If
        End Set
    End Property
    ''' <summary>
    ''' Defaults to 0 until set, which is also the value a new, unsaved Letter carries before the
    ''' store assigns or receives a key.
    ''' </summary>
    Private _ID As Integer
    
    '''<summary>
    '''No Metadata Documentation available.
    '''</summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=false),  _
     DataMemberAttribute()>  _
    Public Property ProjectID() As Integer
        Get
            Return Me._ProjectID
        End Get
        Set
            ' Unlike ID, this setter and every later scalar setter reports a change even when the
            ' new value equals the old one, so the property is flagged as modified by any
            ' assignment, including a same-value one.
            Me.ReportPropertyChanging("ProjectID")
            Me._ProjectID = StructuralObject.SetValidValue(value, "ProjectID")
            Me.ReportPropertyChanged("ProjectID")
        End Set
    End Property
    Private _ProjectID As Integer
    
    '''<summary>
    '''No Metadata Documentation available.
    '''</summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=false),  _
     DataMemberAttribute()>  _
    Public Property Tunnus() As String
        Get
            Return Me._Tunnus
        End Get
        Set
            Me.ReportPropertyChanging("Tunnus")
            ' The false argument marks the value as non-nullable, so Nothing throws here.
            ' ReportPropertyChanging has already run at that point, but ReportPropertyChanged is
            ' skipped and the field keeps its old value.
            Me._Tunnus = StructuralObject.SetValidValue(value, false, "Tunnus")
            Me.ReportPropertyChanged("Tunnus")
        End Set
    End Property
    Private _Tunnus As String
    
    '''<summary>
    '''No Metadata Documentation available.
    '''</summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
     DataMemberAttribute()>  _
    Public Property Selite() As String
        Get
            Return Me._Selite
        End Get
        Set
            Me.ReportPropertyChanging("Selite")
            ' The true argument permits Nothing, matching IsNullable:=true in the attribute; the
            ' two must agree or the store mapping and the validation disagree.
            Me._Selite = StructuralObject.SetValidValue(value, true, "Selite")
            Me.ReportPropertyChanged("Selite")
        End Set
    End Property
    Private _Selite As String
    
    '''<summary>
    '''No Metadata Documentation available.
    '''</summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
     DataMemberAttribute()>  _
    Public Property Yksikko() As String
        Get
            Return Me._Yksikko
        End Get
        Set
            Me.ReportPropertyChanging("Yksikko")
            Me._Yksikko = StructuralObject.SetValidValue(value, true, "Yksikko")
            Me.ReportPropertyChanged("Yksikko")
        End Set
    End Property
    Private _Yksikko As String
    
    '''<summary>
    '''No Metadata Documentation available.
    '''</summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
     DataMemberAttribute()>  _
    Public Property Maara() As Nullable(Of Double)
        Get
            Return Me._Maara
        End Get
        Set
            Me.ReportPropertyChanging("Maara")
            ' The Nullable(Of Double) overload of SetValidValue accepts Nothing, so an unset
            ' quantity is stored as a null rather than 0.
            Me._Maara = StructuralObject.SetValidValue(value, "Maara")
            Me.ReportPropertyChanged("Maara")
        End Set
    End Property
    Private _Maara As Nullable(Of Double)
    
    '''<summary>
    '''No Metadata Documentation available.
    '''</summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
     DataMemberAttribute()>  _
    Public Property upsize_ts() As Byte()
        Get
            ' GetValidValue on a byte array hands back a copy, so a caller that mutates the
            ' returned array does not alter the tracked value and does not mark the entity
            ' modified; assign a whole new array through the setter instead.
            Return StructuralObject.GetValidValue(Me._upsize_ts)
        End Get
        Set
            Me.ReportPropertyChanging("upsize_ts")
            ' SetValidValue copies the incoming array as well, so later changes to the caller's
            ' array after assignment are not seen by the entity.
            Me._upsize_ts = StructuralObject.SetValidValue(value, true, "upsize_ts")
            Me.ReportPropertyChanged("upsize_ts")
        End Set
    End Property
    ''' <summary>
    ''' Starts as Nothing, which the getter passes through unchanged when no value has been loaded
    ''' or assigned.
    ''' </summary>
    Private _upsize_ts() As Byte
    
    '''<summary>
    '''No Metadata Documentation available.
    '''</summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=false),  _
     DataMemberAttribute()>  _
    Public Property Kapasiteetti() As Double
        Get
            Return Me._Kapasiteetti
        End Get
        Set
            Me.ReportPropertyChanging("Kapasiteetti")
            Me._Kapasiteetti = StructuralObject.SetValidValue(value, "Kapasiteetti")
            Me.ReportPropertyChanged("Kapasiteetti")
        End Set
    End Property
    ''' <summary>
    ''' A non-nullable Double, so it reads 0.0 until CreateLetter or the materializer sets it.
    ''' </summary>
    Private _Kapasiteetti As Double
    
	''' <summary>
	''' Declared non-nullable like ProjectID, so a new object reads 0 here until CreateLetter or an
	''' explicit assignment sets a real value.
	''' </summary>
	<EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=false), DataMemberAttribute()> _
    Public Property ProjektiLitteraNimikkeisto_ID() As Integer
        Get
            Return Me._ProjektiLitteraNimikkeisto_ID
        End Get
        Set
            Me.ReportPropertyChanging("ProjektiLitteraNimikkeisto_ID")
            Me._ProjektiLitteraNimikkeisto_ID = StructuralObject.SetValidValue(value, "ProjektiLitteraNimikkeisto_ID")
            Me.ReportPropertyChanged("ProjektiLitteraNimikkeisto_ID")
        End Set
    End Property
    Private _ProjektiLitteraNimikkeisto_ID As Integer
    
    '''<summary>
    '''No Metadata Documentation available.
    '''</summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
     DataMemberAttribute()>  _
    Public Property Muistio() As String
        Get
            Return Me._Muistio
        End Get
        Set
            Me.ReportPropertyChanging("Muistio")
            Me._Muistio = StructuralObject.SetValidValue(value, true, "Muistio")
            Me.ReportPropertyChanged("Muistio")
        End Set
    End Property
    Private _Muistio As String
    
    '''<summary>
    '''No Metadata Documentation available.
    '''</summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=false),  _
     DataMemberAttribute()>  _
    Public Property WorkingConsumption() As Double
        Get
            Return Me._WorkingConsumption
        End Get
        Set
            Me.ReportPropertyChanging("WorkingConsumption")
            ' A Double with no range check: SetValidValue for value types only records the value,
            ' so negative or NaN amounts are stored as given.
            Me._WorkingConsumption = StructuralObject.SetValidValue(value, "WorkingConsumption")
            Me.ReportPropertyChanged("WorkingConsumption")
        End Set
    End Property
    Private _WorkingConsumption As Double
    
    '''<summary>
    '''No Metadata Documentation available.
    '''</summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=false),  _
     DataMemberAttribute()>  _
    Public Property ScheduleQuantity() As Double
        Get
            Return Me._ScheduleQuantity
        End Get
        Set
            Me.ReportPropertyChanging("ScheduleQuantity")
            Me._ScheduleQuantity = StructuralObject.SetValidValue(value, "ScheduleQuantity")
            Me.ReportPropertyChanged("ScheduleQuantity")
        End Set
    End Property
    Private _ScheduleQuantity As Double
    
    '''<summary>
    '''No Metadata Documentation available.
    '''</summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
     DataMemberAttribute()>  _
    Public Property StartDate() As Nullable(Of Date)
        Get
            Return Me._StartDate
        End Get
        Set
            Me.ReportPropertyChanging("StartDate")
            ' StartDate and EndDate are independent nullable dates; nothing in this class orders
            ' them, so an EndDate before StartDate is accepted here.
            Me._StartDate = StructuralObject.SetValidValue(value, "StartDate")
            Me.ReportPropertyChanged("StartDate")
        End Set
    End Property
    Private _StartDate As Nullable(Of Date)
    
    '''<summary>
    '''No Metadata Documentation available.
    '''</summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
     DataMemberAttribute()>  _
    Public Property EndDate() As Nullable(Of Date)
        Get
            Return Me._EndDate
        End Get
        Set
            Me.ReportPropertyChanging("EndDate")
            Me._EndDate = StructuralObject.SetValidValue(value, "EndDate")
            Me.ReportPropertyChanged("EndDate")
        End Set
    End Property
    Private _EndDate As Nullable(Of Date)
    
    '''<summary>
    '''No Metadata Documentation available.
    '''</summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=false),  _
     DataMemberAttribute()>  _
    Public Property ExternalLock() As String
        Get
            Return Me._ExternalLock
        End Get
        Set
            Me.ReportPropertyChanging("ExternalLock")
            ' Non-nullable, so Nothing throws, but an empty string is valid and is the starting
            ' value.
            Me._ExternalLock = StructuralObject.SetValidValue(value, false, "ExternalLock")
            Me.ReportPropertyChanged("ExternalLock")
        End Set
    End Property
    ''' <summary>
    ''' The empty-string initializer lets an object built by CreateLetter, which never sets this
    ''' property, still pass the non-null rule when saved.
    ''' </summary>
    Private _ExternalLock As String = ""
    
    '''<summary>
    '''No Metadata Documentation available.
    '''</summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
     DataMemberAttribute()>  _
    Public Property External_ID() As Nullable(Of Guid)
        Get
            Return Me._External_ID
        End Get
        Set
            Me.ReportPropertyChanging("External_ID")
            ' The Guid-typed identifiers are nullable, so Nothing is a valid "not set" value for
            ' each of them.
            Me._External_ID = StructuralObject.SetValidValue(value, "External_ID")
            Me.ReportPropertyChanged("External_ID")
        End Set
    End Property
    Private _External_ID As Nullable(Of Guid)
    
    '''<summary>
    '''No Metadata Documentation available.
    '''</summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=false),  _
     DataMemberAttribute()>  _
    Public Property UserName() As String
        Get
            Return Me._UserName
        End Get
        Set
            Me.ReportPropertyChanging("UserName")
            ' Non-nullable string, supplied through CreateLetter; an empty string passes, Nothing
            ' throws.
            Me._UserName = StructuralObject.SetValidValue(value, false, "UserName")
            Me.ReportPropertyChanged("UserName")
        End Set
    End Property
    Private _UserName As String
    
    '''<summary>
    '''No Metadata Documentation available.
    '''</summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
     DataMemberAttribute()>  _
    Public Property CreateTime() As Nullable(Of Date)
        Get
            Return Me._CreateTime
        End Get
        Set
            Me.ReportPropertyChanging("CreateTime")
            Me._CreateTime = StructuralObject.SetValidValue(value, "CreateTime")
            Me.ReportPropertyChanged("CreateTime")
        End Set
    End Property
    Private _CreateTime As Nullable(Of Date)
    
    '''<summary>
    '''No Metadata Documentation available.
    '''</summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
     DataMemberAttribute()>  _
    Public Property ProcurementType_ID() As Nullable(Of Guid)
        Get
            Return Me._ProcurementType_ID
        End Get
        Set
            Me.ReportPropertyChanging("ProcurementType_ID")
            Me._ProcurementType_ID = StructuralObject.SetValidValue(value, "ProcurementType_ID")
            Me.ReportPropertyChanged("ProcurementType_ID")
        End Set
    End Property
    Private _ProcurementType_ID As Nullable(Of Guid)
    
    '''<summary>
    '''No Metadata Documentation available.
    '''</summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
     DataMemberAttribute()>  _
    Public Property ResponsibilityTitle_ID() As Nullable(Of Guid)
        Get
            Return Me._ResponsibilityTitle_ID
        End Get
        Set
            Me.ReportPropertyChanging("ResponsibilityTitle_ID")
            Me._ResponsibilityTitle_ID = StructuralObject.SetValidValue(value, "ResponsibilityTitle_ID")
            Me.ReportPropertyChanged("ResponsibilityTitle_ID")
        End Set
    End Property
    Private _ResponsibilityTitle_ID As Nullable(Of Guid)
    
    '''<summary>
    '''No Metadata Documentation available.
    '''</summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=false),  _
     DataMemberAttribute()>  _
    Public Property Duration() As Double
        Get
            Return Me._Duration
        End Get
        Set
            Me.ReportPropertyChanging("Duration")
            ' Duration, DetailLevel and State are non-nullable value types, so they default to 0
            ' when not given and cannot hold a null.
            Me._Duration = StructuralObject.SetValidValue(value, "Duration")
            Me.ReportPropertyChanged("Duration")
        End Set
    End Property
    Private _Duration As Double
    
    '''<summary>
    '''No Metadata Documentation available.
    '''</summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=false),  _
     DataMemberAttribute()>  _
    Public Property DetailLevel() As Short
        Get
            Return Me._DetailLevel
        End Get
        Set
            Me.ReportPropertyChanging("DetailLevel")
            Me._DetailLevel = StructuralObject.SetValidValue(value, "DetailLevel")
            Me.ReportPropertyChanged("DetailLevel")
        End Set
    End Property
    Private _DetailLevel As Short
    
    '''<summary>
    '''No Metadata Documentation available.
    '''</summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=false),  _
     DataMemberAttribute()>  _
    Public Property State() As Short
        Get
            Return Me._State
        End Get
        Set
            Me.ReportPropertyChanging("State")
            Me._State = StructuralObject.SetValidValue(value, "State")
            Me.ReportPropertyChanged("State")
        End Set
    End Property
    Private _State As Short
    
    '''<summary>
    '''No Metadata Documentation available.
    '''</summary>
    <XmlIgnoreAttribute(),  _
     SoapIgnoreAttribute(),  _
     DataMemberAttribute(),  _
     EdmRelationshipNavigationPropertyAttribute("TCMBudgetModel", "ProjektiLitteraNimikkeistoLitterarivi", "ProjektiLitteraNimikkeisto")>  _
    Public Property ProjectLetterLibrary() As ProjectLetterLibrary
        Get
            ' Reads the single related end of the ProjektiLitteraNimikkeistoLitterarivi
            ' association through the EntityReference shown by ProjectLetterLibraryReference.
            ' Returns Nothing when no related object is currently held by that reference.
            Return CType(Me,IEntityWithRelationships).RelationshipManager.GetRelatedReference(Of ProjectLetterLibrary)("TCMBudgetModel.ProjektiLitteraNimikkeistoLitterarivi", "ProjektiLitteraNimikkeisto").Value
        End Get
        Set
            ' Assigning replaces the relationship on this end, and assigning Nothing removes it.
            ' When both objects are tracked, the other end's collection is updated by the
            ' relationship manager.
            CType(Me,IEntityWithRelationships).RelationshipManager.GetRelatedReference(Of ProjectLetterLibrary)("TCMBudgetModel.ProjektiLitteraNimikkeistoLitterarivi", "ProjektiLitteraNimikkeisto").Value = value
        End Set
    End Property
    
    '''<summary>
    '''No Metadata Documentation available.
    '''</summary>
    <BrowsableAttribute(false),  _
     DataMemberAttribute()>  _
    Public Property ProjectLetterLibraryReference() As EntityReference(Of ProjectLetterLibrary)
        Get
            ' Exposes the raw EntityReference so callers can use its Load method or EntityKey
            ' without materializing the related object. Browsable false keeps it out of designer
            ' property grids.
            Return CType(Me,IEntityWithRelationships).RelationshipManager.GetRelatedReference(Of ProjectLetterLibrary)("TCMBudgetModel.ProjektiLitteraNimikkeistoLitterarivi", "ProjektiLitteraNimikkeisto")
        End Get
        Set
            ' A Nothing value is ignored rather than clearing anything. A non-null reference is
            ' attached through InitializeRelatedReference, which serializers use to restore the
            ' relationship, and which the framework refuses when this end is already initialized
            ' or tracked.
            If (value IsNot Nothing) Then
                CType(Me,IEntityWithRelationships).RelationshipManager.InitializeRelatedReference(Of ProjectLetterLibrary)("TCMBudgetModel.ProjektiLitteraNimikkeistoLitterarivi", "ProjektiLitteraNimikkeisto", value)
            End If
        End Set
    End Property
    
    '''<summary>
    '''No Metadata Documentation available.
    '''</summary>
    <XmlIgnoreAttribute(),  _
     SoapIgnoreAttribute(),  _
     DataMemberAttribute(),  _
     EdmRelationshipNavigationPropertyAttribute("TCMBudgetModel", "LetterLetterWorkingGroup", "LetterWorkingGroup")>  _
    Public Property LetterWorkingGroups() As EntityCollection(Of LetterWorkingGroup)
        Get
            ' Returns the live EntityCollection for the many side of LetterLetterWorkingGroup.
            ' Adding to or removing from it changes the relationship directly, and it starts empty
            ' until loaded or filled.
            Return CType(Me,IEntityWithRelationships).RelationshipManager.GetRelatedCollection(Of LetterWorkingGroup)("TCMBudgetModel.LetterLetterWorkingGroup", "LetterWorkingGroup")
        End Get
        Set
            If (value IsNot Nothing) Then
                ' As with the reference setters, Nothing is skipped; a supplied collection is
                ' bound to this end only through InitializeRelatedCollection, which serializers
                ' use on deserialization.
                CType(Me,IEntityWithRelationships).RelationshipManager.InitializeRelatedCollection(Of LetterWorkingGroup)("TCMBudgetModel.LetterLetterWorkingGroup", "LetterWorkingGroup", value)
            End If
        End Set
    End Property
    
    '''<summary>
    '''No Metadata Documentation available.
    '''</summary>
    <XmlIgnoreAttribute(),  _
     SoapIgnoreAttribute(),  _
     DataMemberAttribute(),  _
     EdmRelationshipNavigationPropertyAttribute("TCMBudgetModel", "ResponsibilityTitleLetter", "ResponsibilityTitle")>  _
    Public Property ResponsibilityTitle() As ResponsibilityTitle
        Get
            ' Uses association "ResponsibilityTitleLetter" with role "ResponsibilityTitle". A
            ' mistyped name here compiles but fails at run time when the property is first used.
            Return CType(Me,IEntityWithRelationships).RelationshipManager.GetRelatedReference(Of ResponsibilityTitle)("TCMBudgetModel.ResponsibilityTitleLetter", "ResponsibilityTitle").Value
        End Get
        Set
            ' Assigning Nothing drops the link. It does not by itself touch the
            ' ResponsibilityTitle_ID scalar above; the two are only tied together by the model
            ' mapping.
            CType(Me,IEntityWithRelationships).RelationshipManager.GetRelatedReference(Of ResponsibilityTitle)("TCMBudgetModel.ResponsibilityTitleLetter", "ResponsibilityTitle").Value = value
        End Set
    End Property
    
    '''<summary>
    '''No Metadata Documentation available.
    '''</summary>
    <BrowsableAttribute(false),  _
     DataMemberAttribute()>  _
    Public Property ResponsibilityTitleReference() As EntityReference(Of ResponsibilityTitle)
        Get
            ' Returns the EntityReference itself, which is also the target for the Load method
            ' when the related title has not been fetched.
            Return CType(Me,IEntityWithRelationships).RelationshipManager.GetRelatedReference(Of ResponsibilityTitle)("TCMBudgetModel.ResponsibilityTitleLetter", "ResponsibilityTitle")
        End Get
        Set
            ' Ignores Nothing, so deserializing a Letter with no reference does not overwrite an
            ' existing one.
            If (value IsNot Nothing) Then
                CType(Me,IEntityWithRelationships).RelationshipManager.InitializeRelatedReference(Of ResponsibilityTitle)("TCMBudgetModel.ResponsibilityTitleLetter", "ResponsibilityTitle", value)
            End If
        End Set
    End Property
    
    '''<summary>
    '''No Metadata Documentation available.
    '''</summary>
    <XmlIgnoreAttribute(),  _
     SoapIgnoreAttribute(),  _
     DataMemberAttribute(),  _
     EdmRelationshipNavigationPropertyAttribute("TCMBudgetModel", "ProcurementTypeLetter", "ProcurementType")>  _
    Public Property ProcurementType() As ProcurementType
        Get
            ' Same pattern for the ProcurementTypeLetter association. It returns Nothing when no
            ' ProcurementType is present in the reference, even if the ProcurementType_ID scalar
            ' holds a value.
            Return CType(Me,IEntityWithRelationships).RelationshipManager.GetRelatedReference(Of ProcurementType)("TCMBudgetModel.ProcurementTypeLetter", "ProcurementType").Value
        End Get
        Set
            ' Setting Nothing removes the ProcurementType relationship on this end.
            CType(Me,IEntityWithRelationships).RelationshipManager.GetRelatedReference(Of ProcurementType)("TCMBudgetModel.ProcurementTypeLetter", "ProcurementType").Value = value
        End Set
    End Property
    
    '''<summary>
    '''No Metadata Documentation available.
    '''</summary>
    <BrowsableAttribute(false),  _
     DataMemberAttribute()>  _
    Public Property ProcurementTypeReference() As EntityReference(Of ProcurementType)
        Get
            ' Returns the reference object used for loading or keying the ProcurementType end.
            Return CType(Me,IEntityWithRelationships).RelationshipManager.GetRelatedReference(Of ProcurementType)("TCMBudgetModel.ProcurementTypeLetter", "ProcurementType")
        End Get
        Set
            If (value IsNot Nothing) Then
                ' Runs only for non-null values, binding the supplied reference to this entity's
                ' relationship manager.
                CType(Me,IEntityWithRelationships).RelationshipManager.InitializeRelatedReference(Of ProcurementType)("TCMBudgetModel.ProcurementTypeLetter", "ProcurementType", value)
            End If
        End Set
    End Property
    
    '''<summary>
    '''No Metadata Documentation available.
    '''</summary>
    <XmlIgnoreAttribute(),  _
     SoapIgnoreAttribute(),  _
     DataMemberAttribute(),  _
     EdmRelationshipNavigationPropertyAttribute("TCMBudgetModel", "LetterPrecursivePlan", "PrecursivePlan")>  _
    Public Property PrecursivePlans() As EntityCollection(Of PrecursivePlan)
        Get
            ' Many-side collection of the LetterPrecursivePlan association; each added
            ' PrecursivePlan becomes related to this Letter in the relationship manager.
            Return CType(Me,IEntityWithRelationships).RelationshipManager.GetRelatedCollection(Of PrecursivePlan)("TCMBudgetModel.LetterPrecursivePlan", "PrecursivePlan")
        End Get
        Set
            If (value IsNot Nothing) Then
                ' Nothing is ignored; otherwise the given collection is bound as this end of
                ' LetterPrecursivePlan, which the framework rejects once the end is already in
                ' use.
                CType(Me,IEntityWithRelationships).RelationshipManager.InitializeRelatedCollection(Of PrecursivePlan)("TCMBudgetModel.LetterPrecursivePlan", "PrecursivePlan", value)
            End If
        End Set
    End Property
    
End Class
End Namespace
