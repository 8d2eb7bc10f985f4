' Defines the Entity Framework entity Component1, whose scalar properties map to the
' TCMBudgetModel conceptual model. Its navigation properties reach a parent Calculation1 and child
' collections of ComponentQuantity1, LetterConnect, BuildingElementComponent1 and Resource1. Every
' scalar setter follows the same three steps: announce the change to the change tracker, pass the
' value through StructuralObject.SetValidValue, then confirm the change, so an ObjectContext
' holding the entity sees each assignment. Navigation properties keep no fields of their own; they
' read and write through the entity's RelationshipManager, keyed by association and role strings
' that must match the model. CreateComponent1 builds a detached instance with every required
' scalar filled, ready to be added to a context.
Option Strict Off
Option Explicit On

Imports System.Data.Objects.DataClasses
Imports System.Data.EntityClient
Imports System.ComponentModel
Imports System.Xml.Serialization
Imports System.Runtime.Serialization

Namespace TCMBudgetModel
    ''' <summary>
    ''' IsReference:=True makes DataContract serialization write an object once and refer back to it
    ''' afterwards, which the links between this entity and its related entities need so that cycles
    ''' do not recurse endlessly. The EdmEntityType namespace and name tie this class to the
    ''' Component1 type in the model and must match it exactly.
    ''' </summary>
    <Serializable(), DataContractAttribute(IsReference:=True), EdmEntityTypeAttribute(NamespaceName:="TCMBudgetModel", Name:="Component1")> _
    Public Class Component1
        Inherits EntityObject

        ''' <summary>
        ''' Fills exactly the seven scalars whose attributes say IsNullable:=False, so none of the
        ''' model's required values is left unset; every nullable property stays Nothing. Passing
        ''' Nothing for osakoodi, extraID or userName throws at once, because those setters validate
        ''' with nullability False. Example: CreateComponent1(1, 5, "A", 0, 0, "X", "u") returns an
        ''' entity with ComponentID 1, CalculationID 5 and all optional fields unset. The instance
        ''' is not attached to any context; the caller must add it.
        ''' </summary>
        Public Shared Function CreateComponent1(ByVal componentID As Integer, ByVal calculationID As Integer, ByVal osakoodi As String, ByVal malliSuorite As Short, ByVal layerFileSize As Integer, ByVal extraID As String, ByVal userName As String) As Component1
            Dim newComponent1 As New Component1
            newComponent1.ComponentID = componentID
            newComponent1.CalculationID = calculationID
            newComponent1.Osakoodi = osakoodi
            newComponent1.MalliSuorite = malliSuorite
            newComponent1.LayerFileSize = layerFileSize
            newComponent1.ExtraID = extraID
            newComponent1.UserName = userName
            Return newComponent1
        End Function

        ''' <summary>
        ''' ComponentID is the only property marked EntityKeyProperty:=True, so the entity key of an
        ''' instance is built from this value alone.
        ''' </summary>
        <EdmScalarPropertyAttribute(EntityKeyProperty:=True, IsNullable:=False), DataMemberAttribute()> _
        Public Property ComponentID() As Integer
            Get
                Return _ComponentID
            End Get
            Set(ByVal value As Integer)
                ' Unlike every other setter here, this one compares first and skips both change
                ' notifications when the current value is reassigned, so rewriting an unchanged
                ' key never reaches the change tracker.
                If _ComponentID <> value Then
                    ReportPropertyChanging("ComponentID")
                    ' For a non-nullable value type SetValidValue hands the value straight back,
                    ' so this call cannot fail; only the nullability flags on string and
                    ' byte-array setters can reject input.
                    _ComponentID = StructuralObject.SetValidValue(value, "ComponentID")
                    ReportPropertyChanged("ComponentID")
                End If
            End Set
        End Property
        Private _ComponentID As Integer

        <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=False), DataMemberAttribute()> _
        Public Property CalculationID() As Integer
            Get
                Return _CalculationID
            End Get
            Set(ByVal value As Integer)
                ' There is no equality check from here on: each assignment, even of the value
                ' already held, raises ReportPropertyChanging and ReportPropertyChanged. Every
                ' setter below follows this same pattern.
                ReportPropertyChanging("CalculationID")
                _CalculationID = StructuralObject.SetValidValue(value, "CalculationID")
                ReportPropertyChanged("CalculationID")
            End Set
        End Property
        Private _CalculationID As Integer

        <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=True), DataMemberAttribute()> _
        Public Property Merkitty() As Nullable(Of Short)
            Get
                Return _Merkitty
            End Get
            Set(ByVal value As Nullable(Of Short))
                ReportPropertyChanging("Merkitty")
                ' Nullable(Of Short) accepts Nothing, which matches IsNullable:=True on the
                ' attribute; SetValidValue passes a nullable value type through without any check.
                _Merkitty = StructuralObject.SetValidValue(value, "Merkitty")
                ReportPropertyChanged("Merkitty")
            End Set
        End Property
        Private _Merkitty As Nullable(Of Short)

        <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=True), DataMemberAttribute()> _
        Public Property MuistiLappuTunnus() As Nullable(Of Short)
            Get
                Return _MuistiLappuTunnus
            End Get
            Set(ByVal value As Nullable(Of Short))
                ReportPropertyChanging("MuistiLappuTunnus")
                _MuistiLappuTunnus = StructuralObject.SetValidValue(value, "MuistiLappuTunnus")
                ReportPropertyChanged("MuistiLappuTunnus")
            End Set
        End Property
        Private _MuistiLappuTunnus As Nullable(Of Short)

        <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=True), DataMemberAttribute()> _
        Public Property Koodi() As String
            Get
                Return _Koodi
            End Get
            Set(ByVal value As String)
                ReportPropertyChanging("Koodi")
                ' The True argument tells SetValidValue that Nothing is allowed, in line with
                ' IsNullable:=True on the attribute. The flag in the call and the flag on the
                ' attribute must agree, or validation here and the model will disagree about
                ' nulls.
                _Koodi = StructuralObject.SetValidValue(value, True, "Koodi")
                ReportPropertyChanged("Koodi")
            End Set
        End Property
        Private _Koodi As String

        <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=True), DataMemberAttribute()> _
        Public Property Selite() As String
            Get
                Return _Selite
            End Get
            Set(ByVal value As String)
                ReportPropertyChanging("Selite")
                _Selite = StructuralObject.SetValidValue(value, True, "Selite")
                ReportPropertyChanged("Selite")
            End Set
        End Property
        Private _Selite As String

        <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=True), DataMemberAttribute()> _
        Public Property Muistio() As String
            Get
                Return _Muistio
            End Get
            Set(ByVal value As String)
                ReportPropertyChanging("Muistio")
                _Muistio = StructuralObject.SetValidValue(value, True, "Muistio")
                ReportPropertyChanged("Muistio")
            End Set
        End Property
        Private _Muistio As String

        <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=True), DataMemberAttribute()> _
        Public Property Yksikko() As String
            Get
                Return _Yksikko
            End Get
            Set(ByVal value As String)
                ReportPropertyChanging("Yksikko")
                _Yksikko = StructuralObject.SetValidValue(value, True, "Yksikko")
                ReportPropertyChanged("Yksikko")
            End Set
        End Property
        Private _Yksikko As String

        <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=True), DataMemberAttribute()> _
        Public Property tyyppi() As Nullable(Of Short)
            Get
                Return _tyyppi
            End Get
            Set(ByVal value As Nullable(Of Short))
                ReportPropertyChanging("tyyppi")
                _tyyppi = StructuralObject.SetValidValue(value, "tyyppi")
                ReportPropertyChanged("tyyppi")
            End Set
        End Property
        Private _tyyppi As Nullable(Of Short)

        <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=True), DataMemberAttribute()> _
        Public Property ErittelyTunnukset() As String
            Get
                Return _ErittelyTunnukset
            End Get
            Set(ByVal value As String)
                ReportPropertyChanging("ErittelyTunnukset")
                _ErittelyTunnukset = StructuralObject.SetValidValue(value, True, "ErittelyTunnukset")
                ReportPropertyChanged("ErittelyTunnukset")
            End Set
        End Property
        Private _ErittelyTunnukset As String

        <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=True), DataMemberAttribute()> _
        Public Property AikaLeima() As Nullable(Of Date)
            Get
                Return _AikaLeima
            End Get
            Set(ByVal value As Nullable(Of Date))
                ReportPropertyChanging("AikaLeima")
                _AikaLeima = StructuralObject.SetValidValue(value, "AikaLeima")
                ReportPropertyChanged("AikaLeima")
            End Set
        End Property
        Private _AikaLeima As Nullable(Of Date)

        <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=True), DataMemberAttribute()> _
        Public Property alkupera() As Nullable(Of Short)
            Get
                Return _alkupera
            End Get
            Set(ByVal value As Nullable(Of Short))
                ReportPropertyChanging("alkupera")
                _alkupera = StructuralObject.SetValidValue(value, "alkupera")
                ReportPropertyChanged("alkupera")
            End Set
        End Property
        Private _alkupera As Nullable(Of Short)

        <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=True), DataMemberAttribute()> _
        Public Property upsize_ts() As Byte()
            Get
                ' Byte-array values are read through StructuralObject.GetValidValue instead of the
                ' bare field. Changing elements of the returned array in place bypasses the setter
                ' and so raises no change notification; to record a change, assign a new array
                ' through the setter.
                Return StructuralObject.GetValidValue(_upsize_ts)
            End Get
            Set(ByVal value As Byte())
                ReportPropertyChanging("upsize_ts")
                _upsize_ts = StructuralObject.SetValidValue(value, True, "upsize_ts")
                ReportPropertyChanged("upsize_ts")
            End Set
        End Property
        Private _upsize_ts As Byte()

        <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=False), DataMemberAttribute()> _
        Public Property Osakoodi() As String
            Get
                Return _Osakoodi
            End Get
            Set(ByVal value As String)
                ReportPropertyChanging("Osakoodi")
                ' False makes SetValidValue throw a ConstraintException when value is Nothing,
                ' which enforces IsNullable:=False before the entity ever reaches the store.
                _Osakoodi = StructuralObject.SetValidValue(value, False, "Osakoodi")
                ReportPropertyChanged("Osakoodi")
            End Set
        End Property
        Private _Osakoodi As String

        <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=False), DataMemberAttribute()> _
        Public Property MalliSuorite() As Short
            Get
                Return _MalliSuorite
            End Get
            Set(ByVal value As Short)
                ReportPropertyChanging("MalliSuorite")
                ' A Short column with no nullable form; a new instance holds 0 here until it is
                ' assigned, either directly or through CreateComponent1.
                _MalliSuorite = StructuralObject.SetValidValue(value, "MalliSuorite")
                ReportPropertyChanged("MalliSuorite")
            End Set
        End Property
        Private _MalliSuorite As Short

        <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=True), DataMemberAttribute()> _
        Public Property LastPicture() As String
            Get
                Return _LastPicture
            End Get
            Set(ByVal value As String)
                ReportPropertyChanging("LastPicture")
                _LastPicture = StructuralObject.SetValidValue(value, True, "LastPicture")
                ReportPropertyChanged("LastPicture")
            End Set
        End Property
        Private _LastPicture As String

        <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=True), DataMemberAttribute()> _
        Public Property LastZoom() As String
            Get
                Return _LastZoom
            End Get
            Set(ByVal value As String)
                ReportPropertyChanging("LastZoom")
                _LastZoom = StructuralObject.SetValidValue(value, True, "LastZoom")
                ReportPropertyChanged("LastZoom")
            End Set
        End Property
        Private _LastZoom As String

        <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=True), DataMemberAttribute()> _
        Public Property LayerFile() As Byte()
            Get
                ' Read like upsize_ts, through GetValidValue; in-place edits to the array likewise
                ' go unreported.
                Return StructuralObject.GetValidValue(_LayerFile)
            End Get
            Set(ByVal value As Byte())
                ReportPropertyChanging("LayerFile")
                ' Assigning LayerFile does not touch LayerFileSize, and nothing in this class
                ' keeps the two in step, so code that relies on them agreeing must set both.
                _LayerFile = StructuralObject.SetValidValue(value, True, "LayerFile")
                ReportPropertyChanged("LayerFile")
            End Set
        End Property
        Private _LayerFile As Byte()

        <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=False), DataMemberAttribute()> _
        Public Property LayerFileSize() As Integer
            Get
                Return _LayerFileSize
            End Get
            Set(ByVal value As Integer)
                ReportPropertyChanging("LayerFileSize")
                ' Required (IsNullable:=False) but an Integer, so the model requirement is met by
                ' the default 0 even if it is never set.
                _LayerFileSize = StructuralObject.SetValidValue(value, "LayerFileSize")
                ReportPropertyChanged("LayerFileSize")
            End Set
        End Property
        Private _LayerFileSize As Integer

        <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=False), DataMemberAttribute()> _
        Public Property ExtraID() As String
            Get
                Return _ExtraID
            End Get
            Set(ByVal value As String)
                ReportPropertyChanging("ExtraID")
                ' Nothing throws here for the same reason as in Osakoodi: the False argument marks
                ' ExtraID as required.
                _ExtraID = StructuralObject.SetValidValue(value, False, "ExtraID")
                ReportPropertyChanged("ExtraID")
            End Set
        End Property
        Private _ExtraID As String

        <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=True), DataMemberAttribute()> _
        Public Property External_ID() As Nullable(Of Guid)
            Get
                Return _External_ID
            End Get
            Set(ByVal value As Nullable(Of Guid))
                ReportPropertyChanging("External_ID")
                ' Nothing is accepted and stored as an empty Nullable(Of Guid); no value is
                ' generated here when none is given.
                _External_ID = StructuralObject.SetValidValue(value, "External_ID")
                ReportPropertyChanged("External_ID")
            End Set
        End Property
        Private _External_ID As Nullable(Of Guid)

        <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=True), DataMemberAttribute()> _
        Public Property CreateTime() As Nullable(Of Date)
            Get
                Return _CreateTime
            End Get
            Set(ByVal value As Nullable(Of Date))
                ReportPropertyChanging("CreateTime")
                ' Nothing is kept as is; this setter does not fill in a time when none is given.
                _CreateTime = StructuralObject.SetValidValue(value, "CreateTime")
                ReportPropertyChanged("CreateTime")
            End Set
        End Property
        Private _CreateTime As Nullable(Of Date)

        <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=False), DataMemberAttribute()> _
        Public Property UserName() As String
            Get
                Return _UserName
            End Get
            Set(ByVal value As String)
                ReportPropertyChanging("UserName")
                ' Required like Osakoodi and ExtraID, so Nothing throws here. An instance made
                ' with New instead of CreateComponent1 still holds Nothing in all three string
                ' fields, because no setter has run yet to check them.
                _UserName = StructuralObject.SetValidValue(value, False, "UserName")
                ReportPropertyChanged("UserName")
            End Set
        End Property
        Private _UserName As String

        ''' <summary>
        ''' XmlIgnore and SoapIgnore keep the related entity out of XML and SOAP serialization,
        ''' while DataMember still includes it in DataContract serialization, where IsReference on
        ''' the class copes with cycles through related entities.
        ''' </summary>
        <XmlIgnoreAttribute(), SoapIgnoreAttribute(), DataMemberAttribute(), EdmRelationshipNavigationPropertyAttribute("TCMBudgetModel", "Calculation1Component1", "Calculation1")> _
        Public Property Calculation1() As Calculation1
            Get
                ' Reads the related end for association TCMBudgetModel.Calculation1Component1 with
                ' role Calculation1. Value is Nothing when no Calculation1 is attached to that
                ' end. The same two strings are repeated in the setter and in
                ' Calculation1Reference and must stay identical.
                Return CType(Me, IEntityWithRelationships).RelationshipManager.GetRelatedReference(Of Calculation1)("TCMBudgetModel.Calculation1Component1", "Calculation1").Value
            End Get
            Set(ByVal value As Calculation1)
                ' Assigning an entity replaces the current parent and assigning Nothing removes
                ' it. Inside a context this is tracked as a relationship change, not as a change
                ' to any scalar property.
                CType(Me, IEntityWithRelationships).RelationshipManager.GetRelatedReference(Of Calculation1)("TCMBudgetModel.Calculation1Component1", "Calculation1").Value = value
            End Set
        End Property
        ''' <summary>
        ''' Exposes the EntityReference itself, giving callers its Load, IsLoaded and EntityKey
        ''' members for the parent. BrowsableAttribute(False) hides it from property grids.
        ''' </summary>
        <BrowsableAttribute(False), DataMemberAttribute()> _
        Public Property Calculation1Reference() As EntityReference(Of Calculation1)
            Get
                Return CType(Me, IEntityWithRelationships).RelationshipManager.GetRelatedReference(Of Calculation1)("TCMBudgetModel.Calculation1Component1", "Calculation1")
            End Get
            Set(ByVal value As EntityReference(Of Calculation1))
                ' An assignment of Nothing is ignored rather than clearing the link, so removing
                ' the parent has to go through Calculation1.
                If value IsNot Nothing Then
                    ' InitializeRelatedReference registers a reference object built elsewhere, as
                    ' happens when DataContract deserialization sets this DataMember property.
                    CType(Me, IEntityWithRelationships).RelationshipManager.InitializeRelatedReference(Of Calculation1)("TCMBudgetModel.Calculation1Component1", "Calculation1", value)
                End If
            End Set
        End Property

        ''' <summary>
        ''' Child collection for association Component1ComponentQuantity1. The getter returns the
        ''' collection held by the relationship manager, so callers add and remove items on that
        ''' object rather than replacing the property.
        ''' </summary>
        <XmlIgnoreAttribute(), SoapIgnoreAttribute(), DataMemberAttribute(), EdmRelationshipNavigationPropertyAttribute("TCMBudgetModel", "Component1ComponentQuantity1", "ComponentQuantity1")> _
        Public Property ComponentQuantities1() As EntityCollection(Of ComponentQuantity1)
            Get
                Return CType(Me, IEntityWithRelationships).RelationshipManager.GetRelatedCollection(Of ComponentQuantity1)("TCMBudgetModel.Component1ComponentQuantity1", "ComponentQuantity1")
            End Get
            Set(ByVal value As EntityCollection(Of ComponentQuantity1))
                If value IsNot Nothing Then
                    ' As with Calculation1Reference, Nothing is ignored; a supplied collection is
                    ' registered with the relationship manager through
                    ' InitializeRelatedCollection.
                    CType(Me, IEntityWithRelationships).RelationshipManager.InitializeRelatedCollection(Of ComponentQuantity1)("TCMBudgetModel.Component1ComponentQuantity1", "ComponentQuantity1", value)
                End If
            End Set
        End Property

        ''' <summary>
        ''' Same pattern as ComponentQuantities1 for association Component1LetterConnect. The
        ''' association and role strings are repeated in the getter and the setter and must match
        ''' the model.
        ''' </summary>
        <XmlIgnoreAttribute(), SoapIgnoreAttribute(), DataMemberAttribute(), EdmRelationshipNavigationPropertyAttribute("TCMBudgetModel", "Component1LetterConnect", "LetterConnect")> _
        Public Property LetterConnects() As EntityCollection(Of LetterConnect)
            Get
                Return CType(Me, IEntityWithRelationships).RelationshipManager.GetRelatedCollection(Of LetterConnect)("TCMBudgetModel.Component1LetterConnect", "LetterConnect")
            End Get
            Set(ByVal value As EntityCollection(Of LetterConnect))
                If value IsNot Nothing Then
                    CType(Me, IEntityWithRelationships).RelationshipManager.InitializeRelatedCollection(Of LetterConnect)("TCMBudgetModel.Component1LetterConnect", "LetterConnect", value)
                End If
            End Set
        End Property

        ''' <summary>
        ''' Same getter and setter pattern, for association Component1BuildingElementComponent1 with
        ''' role BuildingElementComponent1.
        ''' </summary>
        <XmlIgnoreAttribute(), SoapIgnoreAttribute(), DataMemberAttribute(), EdmRelationshipNavigationPropertyAttribute("TCMBudgetModel", "Component1BuildingElementComponent1", "BuildingElementComponent1")> _
        Public Property BuildingElementComponents1() As EntityCollection(Of BuildingElementComponent1)
            Get
                Return CType(Me, IEntityWithRelationships).RelationshipManager.GetRelatedCollection(Of BuildingElementComponent1)("TCMBudgetModel.Component1BuildingElementComponent1", "BuildingElementComponent1")
            End Get
            Set(ByVal value As EntityCollection(Of BuildingElementComponent1))
                If value IsNot Nothing Then
                    CType(Me, IEntityWithRelationships).RelationshipManager.InitializeRelatedCollection(Of BuildingElementComponent1)("TCMBudgetModel.Component1BuildingElementComponent1", "BuildingElementComponent1", value)
                End If
            End Set
        End Property

        ''' <summary>
        ''' Same getter and setter pattern, for association Component1Resource1 with role Resource1.
        ''' </summary>
        <XmlIgnoreAttribute(), SoapIgnoreAttribute(), DataMemberAttribute(), EdmRelationshipNavigationPropertyAttribute("TCMBudgetModel", "Component1Resource1", "Resource1")> _
        Public Property Resources1() As EntityCollection(Of Resource1)
            Get
                Return CType(Me, IEntityWithRelationships).RelationshipManager.GetRelatedCollection(Of Resource1)("TCMBudgetModel.Component1Resource1", "Resource1")
            End Get
            Set(ByVal value As EntityCollection(Of Resource1))
                If value IsNot Nothing Then
                    ' Nothing is skipped here too, so this collection can only be registered,
                    ' never cleared, through the setter.
                    CType(Me, IEntityWithRelationships).RelationshipManager.InitializeRelatedCollection(Of Resource1)("TCMBudgetModel.Component1Resource1", "Resource1", value)
                End If
            End Set
        End Property

    End Class

End Namespace
