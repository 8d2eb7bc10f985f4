' Defines two Entity Framework entity classes, ComponentQuantity1 and CostClass1, which an object
' context materializes from the TCMBudgetModel conceptual model and tracks for changes. Each
' scalar property keeps its value in a private backing field. Its setter wraps the assignment in
' ReportPropertyChanging and ReportPropertyChanged, so the change tracker and any PropertyChanging
' or PropertyChanged listeners see each write. StructuralObject.SetValidValue enforces the
' IsNullable flag for string and byte-array members. Navigation properties hold no field of their
' own and read and write through the RelationshipManager by relationship name and target role. The
' shared Create functions fill only the non-nullable members.
Option Strict On
Option Explicit On

Imports System.ComponentModel
Imports System.Data.Objects.DataClasses
Imports System.Runtime.Serialization
Imports System.Xml.Serialization

Namespace TCMBudgetModel

'''<summary>
''' No Metadata Documentation available.
'''</summary>
<Serializable()> _
<System.Data.Objects.DataClasses.EdmEntityTypeAttribute(NamespaceName:="TCMBudgetModel", Name:="ComponentQuantity1")> _
<System.Runtime.Serialization.DataContractAttribute(IsReference:=true)> _
Public Class ComponentQuantity1
    Inherits EntityObject
    
    '''<summary>
    ''' Create a new ComponentQuantity1 object.
    '''</summary>
    '''<param name="componentQuantityID">Initial value of the <see cref="ComponentQuantityID" /> property.</param>
    '''<param name="componentID">Initial value of the <see cref="ComponentID" /> property.</param>
    '''<param name="sijainti_Tunnus">Initial value of the <see cref="Sijainti_Tunnus" /> property.</param>
    '''<param name="maara">Initial value of the <see cref="Maara" /> property.</param>
    '''<param name="maaraLahde">Initial value of the <see cref="MaaraLahde" /> property.</param>
    '''<param name="selite">Initial value of the <see cref="Selite" /> property.</param>
    '''<param name="ryhma">Initial value of the <see cref="Ryhma" /> property.</param>
    '''<param name="userName">Initial value of the <see cref="UserName" /> property.</param>
    '''<param name="sourceApplication">Initial value of the <see cref="SourceApplication" /> property.</param>
    Public Shared Function CreateComponentQuantity1(componentQuantityID As Global.System.Int32, componentID As Global.System.Int32, sijainti_Tunnus As Global.System.String, maara As Global.System.Double, maaraLahde As Global.System.Int16, selite As Global.System.String, ryhma As Global.System.String, userName As Global.System.String, sourceApplication As Global.System.String) As ComponentQuantity1
        ' Builds the entity by assigning each required member through its public setter, so every
        ' value goes through the same validation and change reporting as later edits. If any
        ' string argument is Nothing, its setter throws partway through and no object is returned.
        ' For example, CreateComponentQuantity1(5, 12, "A1", 2.5, 1, "x", Nothing, "u", "app")
        ' stores the key, ComponentID, Sijainti_Tunnus, Maara, MaaraLahde and Selite, then fails
        ' when it reaches Ryhma.
        Dim newQuantity As ComponentQuantity1 = New ComponentQuantity1()
        ' The key is assigned first, through the guarded setter. The backing field starts at 0, so
        ' passing 0 here raises no change notifications and leaves the field at 0.
        newQuantity.ComponentQuantityID = componentQuantityID
        newQuantity.ComponentID = componentID
        ' Sijainti_Tunnus, Selite, Ryhma, UserName and SourceApplication are declared with
        ' IsNullable false, so SetValidValue rejects Nothing for each of them instead of storing
        ' it.
        newQuantity.Sijainti_Tunnus = sijainti_Tunnus
        newQuantity.Maara = maara
        newQuantity.MaaraLahde = maaraLahde
        newQuantity.Selite = selite
        newQuantity.Ryhma = ryhma
        newQuantity.UserName = userName
        newQuantity.SourceApplication = sourceApplication
        ' Members not set above stay Nothing, and the three entity references stay empty until
        ' assigned: BuildingElementComponentID, Tila_Tunnus, Tila_ID, Osamitta_ID,
        ' KalusteVaruste_ID and CreateTime.
        Return newQuantity
    End Function

    '''<summary>
    ''' No Metadata Documentation available.
    '''</summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=true, IsNullable:=false)> _
    <DataMemberAttribute()> _
    Public Property ComponentQuantityID() As Global.System.Int32
        Get
            Return _ComponentQuantityID
        End Get
        Set
            ' Only the key setter compares before writing. Assigning the value the entity already
            ' has is a no-op and reports nothing, while a different value always goes through
            ' ReportPropertyChanging for the key member.
            If (_ComponentQuantityID <> value) Then
                ReportPropertyChanging("ComponentQuantityID")
                ' A non-nullable Int32 has no null to reject, so SetValidValue passes the value
                ' through. The call is kept so that every setter uses the same validation step.
                _ComponentQuantityID = StructuralObject.SetValidValue(value, "ComponentQuantityID")
                ReportPropertyChanged("ComponentQuantityID")
            End If
        End Set
    End Property
    ''' <summary>
    ''' Backing field for the entity key (EntityKeyProperty true). It defaults to 0 until the
    ''' factory or the context assigns it.
    ''' </summary>
    Private _ComponentQuantityID As Global.System.Int32

    '''<summary>
    ''' No Metadata Documentation available.
    '''</summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=false)> _
    <DataMemberAttribute()> _
    Public Property ComponentID() As Global.System.Int32
        Get
            Return _ComponentID
        End Get
        Set
            ' Unlike the key setter, this has no equality check, so assigning the current value
            ' still reports a change to the tracker and raises both notification events. The same
            ' holds for every non-key setter in this file.
            ReportPropertyChanging("ComponentID")
            _ComponentID = StructuralObject.SetValidValue(value, "ComponentID")
            ReportPropertyChanged("ComponentID")
        End Set
    End Property
    Private _ComponentID As Global.System.Int32

    '''<summary>
    ''' No Metadata Documentation available.
    '''</summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=false)> _
    <DataMemberAttribute()> _
    Public Property Sijainti_Tunnus() As Global.System.String
        Get
            ' Returns the field directly. It is Nothing only on an instance that has been
            ' constructed without the factory and whose setter has not yet run, because the setter
            ' refuses Nothing.
            Return _Sijainti_Tunnus
        End Get
        Set
            ReportPropertyChanging("Sijainti_Tunnus")
            ' Passing false as the nullability flag makes SetValidValue throw on Nothing. An empty
            ' string is still accepted, because only null is checked here.
            _Sijainti_Tunnus = StructuralObject.SetValidValue(value, false, "Sijainti_Tunnus")
            ReportPropertyChanged("Sijainti_Tunnus")
        End Set
    End Property
    Private _Sijainti_Tunnus As Global.System.String

    '''<summary>
    ''' No Metadata Documentation available.
    '''</summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=false)> _
    <DataMemberAttribute()> _
    Public Property Maara() As Global.System.Double
        Get
            Return _Maara
        End Get
        Set
            ReportPropertyChanging("Maara")
            ' SetValidValue checks only for null, and a Double cannot be null, so any value is
            ' stored without a range check, including negatives, zero and NaN.
            _Maara = StructuralObject.SetValidValue(value, "Maara")
            ReportPropertyChanged("Maara")
        End Set
    End Property
    Private _Maara As Global.System.Double

    '''<summary>
    ''' No Metadata Documentation available.
    '''</summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=false)> _
    <DataMemberAttribute()> _
    Public Property MaaraLahde() As Global.System.Int16
        Get
            Return _MaaraLahde
        End Get
        Set
            ReportPropertyChanging("MaaraLahde")
            ' The Int16 type alone bounds this member to -32768 through 32767. A caller that
            ' converts a larger Integer must keep the value in that range, or the conversion fails
            ' before this setter runs.
            _MaaraLahde = StructuralObject.SetValidValue(value, "MaaraLahde")
            ReportPropertyChanged("MaaraLahde")
        End Set
    End Property
    Private _MaaraLahde As Global.System.Int16

    '''<summary>
    ''' No Metadata Documentation available.
    '''</summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true)> _
    <DataMemberAttribute()> _
    Public Property BuildingElementComponentID() As Global.System.Nullable(Of Global.System.Int32)
        Get
            ' Nullable member: HasValue is False until a value is assigned, and the factory never
            ' assigns one.
            Return _BuildingElementComponentID
        End Get
        Set
            ReportPropertyChanging("BuildingElementComponentID")
            ' The Nullable(Of Int32) overload accepts Nothing, so clearing this member is allowed
            ' and is reported as a change like any other write.
            _BuildingElementComponentID = StructuralObject.SetValidValue(value, "BuildingElementComponentID")
            ReportPropertyChanged("BuildingElementComponentID")
        End Set
    End Property
    Private _BuildingElementComponentID As Global.System.Nullable(Of Global.System.Int32)

    '''<summary>
    ''' No Metadata Documentation available.
    '''</summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true)> _
    <DataMemberAttribute()> _
    Public Property Tila_Tunnus() As Global.System.String
        Get
            Return _Tila_Tunnus
        End Get
        Set
            ReportPropertyChanging("Tila_Tunnus")
            ' Passing true as the nullability flag lets Tila_Tunnus be cleared to Nothing. This
            ' contrasts with Sijainti_Tunnus and the other required strings in this class, which
            ' pass false.
            _Tila_Tunnus = StructuralObject.SetValidValue(value, true, "Tila_Tunnus")
            ReportPropertyChanged("Tila_Tunnus")
        End Set
    End Property
    Private _Tila_Tunnus As Global.System.String

    '''<summary>
    ''' No Metadata Documentation available.
    '''</summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=false)> _
    <DataMemberAttribute()> _
    Public Property Selite() As Global.System.String
        Get
            Return _Selite
        End Get
        Set
            ReportPropertyChanging("Selite")
            ' Selite is required in ComponentQuantity1 but optional in CostClass1, because the two
            ' setters pass opposite nullability flags. Code that copies Selite from a CostClass1
            ' into this entity must supply a value when the source is Nothing.
            _Selite = StructuralObject.SetValidValue(value, false, "Selite")
            ReportPropertyChanged("Selite")
        End Set
    End Property
    Private _Selite As Global.System.String

    '''<summary>
    ''' No Metadata Documentation available.
    '''</summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=false)> _
    <DataMemberAttribute()> _
    Public Property Ryhma() As Global.System.String
        Get
            Return _Ryhma
        End Get
        Set
            ReportPropertyChanging("Ryhma")
            _Ryhma = StructuralObject.SetValidValue(value, false, "Ryhma")
            ReportPropertyChanged("Ryhma")
        End Set
    End Property
    Private _Ryhma As Global.System.String

    '''<summary>
    ''' No Metadata Documentation available.
    '''</summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true)> _
    <DataMemberAttribute()> _
    Public Property Tila_ID() As Global.System.Nullable(Of Global.System.Int32)
        Get
            Return _Tila_ID
        End Get
        Set
            ReportPropertyChanging("Tila_ID")
            ' Tila_ID accepts Nothing. Its value is stored independently of Tila_Tunnus, which has
            ' its own setter and its own nullability flag.
            _Tila_ID = StructuralObject.SetValidValue(value, "Tila_ID")
            ReportPropertyChanged("Tila_ID")
        End Set
    End Property
    Private _Tila_ID As Global.System.Nullable(Of Global.System.Int32)

    '''<summary>
    ''' No Metadata Documentation available.
    '''</summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true)> _
    <DataMemberAttribute()> _
    Public Property Osamitta_ID() As Global.System.Nullable(Of Global.System.Int32)
        Get
            Return _Osamitta_ID
        End Get
        Set
            ReportPropertyChanging("Osamitta_ID")
            ' Optional integer member, stored and reported exactly like Tila_ID.
            _Osamitta_ID = StructuralObject.SetValidValue(value, "Osamitta_ID")
            ReportPropertyChanged("Osamitta_ID")
        End Set
    End Property
    Private _Osamitta_ID As Global.System.Nullable(Of Global.System.Int32)

    '''<summary>
    ''' No Metadata Documentation available.
    '''</summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true)> _
    <DataMemberAttribute()> _
    Public Property KalusteVaruste_ID() As Global.System.Nullable(Of Global.System.Int32)
        Get
            Return _KalusteVaruste_ID
        End Get
        Set
            ReportPropertyChanging("KalusteVaruste_ID")
            ' Optional integer member. Nothing is accepted and is reported as a change.
            _KalusteVaruste_ID = StructuralObject.SetValidValue(value, "KalusteVaruste_ID")
            ReportPropertyChanged("KalusteVaruste_ID")
        End Set
    End Property
    Private _KalusteVaruste_ID As Global.System.Nullable(Of Global.System.Int32)

    '''<summary>
    ''' No Metadata Documentation available.
    '''</summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=false)> _
    <DataMemberAttribute()> _
    Public Property UserName() As Global.System.String
        Get
            Return _UserName
        End Get
        Set
            ReportPropertyChanging("UserName")
            ' Required string with the same rule as Sijainti_Tunnus: Nothing throws, while an
            ' empty string is stored.
            _UserName = StructuralObject.SetValidValue(value, false, "UserName")
            ReportPropertyChanged("UserName")
        End Set
    End Property
    Private _UserName As Global.System.String

    '''<summary>
    ''' No Metadata Documentation available.
    '''</summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true)> _
    <DataMemberAttribute()> _
    Public Property CreateTime() As Global.System.Nullable(Of Global.System.DateTime)
        Get
            ' Nullable DateTime. It holds Nothing unless something assigns it, because the factory
            ' leaves it unset.
            Return _CreateTime
        End Get
        Set
            ReportPropertyChanging("CreateTime")
            ' SetValidValue accepts Nothing for this Nullable(Of DateTime) overload. Any DateTime
            ' is stored as given, with no check on its Kind or range beyond the DateTime type
            ' itself.
            _CreateTime = StructuralObject.SetValidValue(value, "CreateTime")
            ReportPropertyChanged("CreateTime")
        End Set
    End Property
    Private _CreateTime As Global.System.Nullable(Of Global.System.DateTime)

    '''<summary>
    ''' No Metadata Documentation available.
    '''</summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=false)> _
    <DataMemberAttribute()> _
    Public Property SourceApplication() As Global.System.String
        Get
            Return _SourceApplication
        End Get
        Set
            ReportPropertyChanging("SourceApplication")
            ' Last required string taken by the factory. Nothing throws here as it does for
            ' UserName.
            _SourceApplication = StructuralObject.SetValidValue(value, false, "SourceApplication")
            ReportPropertyChanged("SourceApplication")
        End Set
    End Property
    Private _SourceApplication As Global.System.String

    '''<summary>
    ''' No Metadata Documentation available.
    '''</summary>
    <XmlIgnoreAttribute(),  _
     SoapIgnoreAttribute(),  _
     DataMemberAttribute(),  _
     EdmRelationshipNavigationPropertyAttribute("TCMBudgetModel", "Component1ComponentQuantity1", "Component1")> _
    Public Property Component1() As Component1
        Get
            ' Reads the related Component1 through the entity reference for role "Component1" of
            ' relationship "TCMBudgetModel.Component1ComponentQuantity1". The result is Nothing
            ' when the reference currently holds no entity.
            Return CType(Me, IEntityWithRelationships).RelationshipManager.GetRelatedReference(Of Component1)("TCMBudgetModel.Component1ComponentQuantity1", "Component1").Value
        End Get
        Set
            ' Assigning Value lets the RelationshipManager add or replace the relationship, and
            ' assigning Nothing removes it. The relationship name and role strings must stay
            ' identical to those in the getter and in the attribute on this property.
            CType(Me, IEntityWithRelationships).RelationshipManager.GetRelatedReference(Of Component1)("TCMBudgetModel.Component1ComponentQuantity1", "Component1").Value = value
        End Set
    End Property

    '''<summary>
    ''' No Metadata Documentation available.
    '''</summary>
    <BrowsableAttribute(false),  _
     DataMemberAttribute()> _
    Public Property Component1Reference() As EntityReference(Of Component1)
        Get
            ' Returns the EntityReference object itself rather than its Value. Callers use it to
            ' load the related entity or to inspect the relationship. The reference is hidden from
            ' property grids by Browsable(false).
            Return CType(Me, IEntityWithRelationships).RelationshipManager.GetRelatedReference(Of Component1)("TCMBudgetModel.Component1ComponentQuantity1", "Component1")
        End Get
        Set
            ' A Nothing value is ignored, so assigning Nothing here leaves the existing reference
            ' untouched. To clear the relationship, set Component1 to Nothing instead.
            If (Not value Is Nothing) Then
                ' InitializeRelatedReference attaches the supplied reference object to this entity
                ' under the same relationship name and role used by Component1, so both properties
                ' operate on one reference.
                CType(Me, IEntityWithRelationships).RelationshipManager.InitializeRelatedReference(Of Component1)("TCMBudgetModel.Component1ComponentQuantity1", "Component1", value)
            End If
        End Set
    End Property

    '''<summary>
    ''' No Metadata Documentation available.
    '''</summary>
    <XmlIgnoreAttribute(),  _
     SoapIgnoreAttribute(),  _
     DataMemberAttribute(),  _
     EdmRelationshipNavigationPropertyAttribute("TCMBudgetModel", "BuildingElementComponent1ComponentQuantity1", "BuildingElementComponent1")> _
    Public Property BuildingElementComponent1() As BuildingElementComponent1
        Get
            ' Same pattern as Component1, for role "BuildingElementComponent1" of
            ' "TCMBudgetModel.BuildingElementComponent1ComponentQuantity1". The result is Nothing
            ' when no entity is related.
            Return CType(Me, IEntityWithRelationships).RelationshipManager.GetRelatedReference(Of BuildingElementComponent1)("TCMBudgetModel.BuildingElementComponent1ComponentQuantity1", "BuildingElementComponent1").Value
        End Get
        Set
            ' Setting Nothing removes the relationship. The scalar BuildingElementComponentID is a
            ' separate member with its own setter.
            CType(Me, IEntityWithRelationships).RelationshipManager.GetRelatedReference(Of BuildingElementComponent1)("TCMBudgetModel.BuildingElementComponent1ComponentQuantity1", "BuildingElementComponent1").Value = value
        End Set
    End Property

    '''<summary>
    ''' No Metadata Documentation available.
    '''</summary>
    <BrowsableAttribute(false),  _
     DataMemberAttribute()> _
    Public Property BuildingElementComponent1Reference() As EntityReference(Of BuildingElementComponent1)
        Get
            ' Exposes the reference for the BuildingElementComponent1 role, using the same
            ' relationship strings as the navigation property above.
            Return CType(Me, IEntityWithRelationships).RelationshipManager.GetRelatedReference(Of BuildingElementComponent1)("TCMBudgetModel.BuildingElementComponent1ComponentQuantity1", "BuildingElementComponent1")
        End Get
        Set
            ' Nothing is skipped here as in Component1Reference, so this setter cannot be used to
            ' clear the relationship.
            If (Not value Is Nothing) Then
                CType(Me, IEntityWithRelationships).RelationshipManager.InitializeRelatedReference(Of BuildingElementComponent1)("TCMBudgetModel.BuildingElementComponent1ComponentQuantity1", "BuildingElementComponent1", value)
            End If
        End Set
    End Property

    '''<summary>
    ''' No Metadata Documentation available.
    '''</summary>
    <XmlIgnoreAttribute(),  _
     SoapIgnoreAttribute(),  _
     DataMemberAttribute(),  _
     EdmRelationshipNavigationPropertyAttribute("TCMBudgetModel", "SpaceComponentQuantity1", "Space")> _
    Public Property Space() As Space
        Get
            ' Reads the related Space through the "Space" role of
            ' "TCMBudgetModel.SpaceComponentQuantity1". The result is Nothing when no entity is
            ' related.
            Return CType(Me, IEntityWithRelationships).RelationshipManager.GetRelatedReference(Of Space)("TCMBudgetModel.SpaceComponentQuantity1", "Space").Value
        End Get
        Set
            ' Assigning Nothing removes the relationship to Space. Any other value replaces the
            ' current one.
            CType(Me, IEntityWithRelationships).RelationshipManager.GetRelatedReference(Of Space)("TCMBudgetModel.SpaceComponentQuantity1", "Space").Value = value
        End Set
    End Property

    '''<summary>
    ''' No Metadata Documentation available.
    '''</summary>
    <BrowsableAttribute(false),  _
     DataMemberAttribute()> _
    Public Property SpaceReference() As EntityReference(Of Space)
        Get
            ' Returns the reference object for the Space role. The strings must match those in the
            ' Space property, or the two would address different relationships.
            Return CType(Me, IEntityWithRelationships).RelationshipManager.GetRelatedReference(Of Space)("TCMBudgetModel.SpaceComponentQuantity1", "Space")
        End Get
        Set
            ' Only a non-Nothing reference is attached. A Nothing value leaves the current Space
            ' reference in place.
            If (Not value Is Nothing) Then
                CType(Me, IEntityWithRelationships).RelationshipManager.InitializeRelatedReference(Of Space)("TCMBudgetModel.SpaceComponentQuantity1", "Space", value)
            End If
        End Set
    End Property

End Class

'''<summary>
''' No Metadata Documentation available.
'''</summary>
<Serializable()> _
<System.Data.Objects.DataClasses.EdmEntityTypeAttribute(NamespaceName:="TCMBudgetModel", Name:="CostClass1")> _
<System.Runtime.Serialization.DataContractAttribute(IsReference:=true)> _
Public Class CostClass1
    Inherits EntityObject
    
    '''<summary>
    ''' Create a new CostClass1 object.
    '''</summary>
    '''<param name="id">Initial value of the <see cref="ID" /> property.</param>
    '''<param name="tyoKasittely">Initial value of the <see cref="TyoKasittely" /> property.</param>
    '''<param name="projectID">Initial value of the <see cref="ProjectID" /> property.</param>
    '''<param name="kerroin">Initial value of the <see cref="Kerroin" /> property.</param>
    '''<param name="alvKasittely">Initial value of the <see cref="AlvKasittely" /> property.</param>
    Public Shared Function CreateCostClass1(id As Global.System.Int32, tyoKasittely As Global.System.Int16, projectID As Global.System.Int32, kerroin As Global.System.Double, alvKasittely As Global.System.Int16) As CostClass1
        ' Fills only the five non-nullable members. The nullable percentages, the strings and
        ' upsize_ts stay Nothing, and the Project1 reference stays empty. For example,
        ' CreateCostClass1(3, 1, 40, 1.0, 2) yields ID 3, TyoKasittely 1, ProjectID 40, Kerroin
        ' 1.0 and AlvKasittely 2, with every other member unset.
        Dim newCostClass As CostClass1 = New CostClass1()
        ' As in ComponentQuantity1, the key setter skips change reporting when the new ID equals
        ' the current one, which is 0 on a fresh instance.
        newCostClass.ID = id
        newCostClass.TyoKasittely = tyoKasittely
        ' ProjectID is set as a plain scalar. Nothing in this function assigns Project1, so the
        ' navigation reference stays empty until a caller sets it.
        newCostClass.ProjectID = projectID
        newCostClass.Kerroin = kerroin
        newCostClass.AlvKasittely = alvKasittely
        Return newCostClass
    End Function

    '''<summary>
    ''' No Metadata Documentation available.
    '''</summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=true, IsNullable:=false)> _
    <DataMemberAttribute()> _
    Public Property ID() As Global.System.Int32
        Get
            Return _ID
        End Get
        Set
            ' Equality guard for the key. Assigning the same ID is a no-op, and only a different
            ' ID reports a change.
            If (_ID <> value) Then
                ReportPropertyChanging("ID")
                _ID = StructuralObject.SetValidValue(value, "ID")
                ReportPropertyChanged("ID")
            End If
        End Set
    End Property
    ''' <summary>
    ''' Backing field for the key of CostClass1. It is 0 until assigned.
    ''' </summary>
    Private _ID As Global.System.Int32

    '''<summary>
    ''' No Metadata Documentation available.
    '''</summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true)> _
    <DataMemberAttribute()> _
    Public Property Selite() As Global.System.String
        Get
            Return _Selite
        End Get
        Set
            ReportPropertyChanging("Selite")
            ' Optional here: passing true lets Selite be Nothing, whereas the ComponentQuantity1
            ' setter requires a value.
            _Selite = StructuralObject.SetValidValue(value, true, "Selite")
            ReportPropertyChanged("Selite")
        End Set
    End Property
    Private _Selite As Global.System.String

    '''<summary>
    ''' No Metadata Documentation available.
    '''</summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true)> _
    <DataMemberAttribute()> _
    Public Property SosiaaliKuluPros() As Global.System.Nullable(Of Global.System.Double)
        Get
            ' Nothing and 0 are distinct values for this Nullable(Of Double). Code that reads it
            ' must check HasValue before using Value, or it throws on an unset value.
            Return _SosiaaliKuluPros
        End Get
        Set
            ReportPropertyChanging("SosiaaliKuluPros")
            ' Any Double is accepted, with no range check. This applies equally to the other
            ' nullable Double members of this class.
            _SosiaaliKuluPros = StructuralObject.SetValidValue(value, "SosiaaliKuluPros")
            ReportPropertyChanged("SosiaaliKuluPros")
        End Set
    End Property
    Private _SosiaaliKuluPros As Global.System.Nullable(Of Global.System.Double)

    '''<summary>
    ''' No Metadata Documentation available.
    '''</summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=false)> _
    <DataMemberAttribute()> _
    Public Property TyoKasittely() As Global.System.Int16
        Get
            Return _TyoKasittely
        End Get
        Set
            ReportPropertyChanging("TyoKasittely")
            ' Int16 member required by the factory. Its allowed values come only from the Int16
            ' range.
            _TyoKasittely = StructuralObject.SetValidValue(value, "TyoKasittely")
            ReportPropertyChanged("TyoKasittely")
        End Set
    End Property
    Private _TyoKasittely As Global.System.Int16

    '''<summary>
    ''' No Metadata Documentation available.
    '''</summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=false)> _
    <DataMemberAttribute()> _
    Public Property ProjectID() As Global.System.Int32
        Get
            Return _ProjectID
        End Get
        Set
            ReportPropertyChanging("ProjectID")
            ' No check ties ProjectID to the Project1 reference in this setter. Each member is
            ' written on its own.
            _ProjectID = StructuralObject.SetValidValue(value, "ProjectID")
            ReportPropertyChanged("ProjectID")
        End Set
    End Property
    Private _ProjectID As Global.System.Int32

    '''<summary>
    ''' No Metadata Documentation available.
    '''</summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true)> _
    <DataMemberAttribute()> _
    Public Property Tunnus() As Global.System.String
        Get
            Return _Tunnus
        End Get
        Set
            ReportPropertyChanging("Tunnus")
            ' Optional string. Nothing and an empty string are both stored as given.
            _Tunnus = StructuralObject.SetValidValue(value, true, "Tunnus")
            ReportPropertyChanged("Tunnus")
        End Set
    End Property
    Private _Tunnus As Global.System.String

    '''<summary>
    ''' No Metadata Documentation available.
    '''</summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true)> _
    <DataMemberAttribute()> _
    Public Property MuutosvarausKiinteatPros() As Global.System.Nullable(Of Global.System.Double)
        Get
            Return _MuutosvarausKiinteatPros
        End Get
        Set
            ReportPropertyChanging("MuutosvarausKiinteatPros")
            ' Nullable Double with the same rules as SosiaaliKuluPros: Nothing is allowed, and any
            ' numeric value is stored unchanged.
            _MuutosvarausKiinteatPros = StructuralObject.SetValidValue(value, "MuutosvarausKiinteatPros")
            ReportPropertyChanged("MuutosvarausKiinteatPros")
        End Set
    End Property
    Private _MuutosvarausKiinteatPros As Global.System.Nullable(Of Global.System.Double)

    '''<summary>
    ''' No Metadata Documentation available.
    '''</summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true)> _
    <DataMemberAttribute()> _
    Public Property MuutosvarausEiKiinteatPros() As Global.System.Nullable(Of Global.System.Double)
        Get
            Return _MuutosvarausEiKiinteatPros
        End Get
        Set
            ReportPropertyChanging("MuutosvarausEiKiinteatPros")
            ' Same rules as MuutosvarausKiinteatPros, applied to a separate backing field.
            _MuutosvarausEiKiinteatPros = StructuralObject.SetValidValue(value, "MuutosvarausEiKiinteatPros")
            ReportPropertyChanged("MuutosvarausEiKiinteatPros")
        End Set
    End Property
    Private _MuutosvarausEiKiinteatPros As Global.System.Nullable(Of Global.System.Double)

    '''<summary>
    ''' No Metadata Documentation available.
    '''</summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true)> _
    <DataMemberAttribute()> _
    Public Property RiskiProsentti() As Global.System.Nullable(Of Global.System.Double)
        Get
            Return _RiskiProsentti
        End Get
        Set
            ReportPropertyChanging("RiskiProsentti")
            ' Optional Double. Nothing means no value has been assigned.
            _RiskiProsentti = StructuralObject.SetValidValue(value, "RiskiProsentti")
            ReportPropertyChanged("RiskiProsentti")
        End Set
    End Property
    Private _RiskiProsentti As Global.System.Nullable(Of Global.System.Double)

    '''<summary>
    ''' No Metadata Documentation available.
    '''</summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true)> _
    <DataMemberAttribute()> _
    Public Property YleisKulutprosentti() As Global.System.Nullable(Of Global.System.Double)
        Get
            Return _YleisKulutprosentti
        End Get
        Set
            ReportPropertyChanging("YleisKulutprosentti")
            ' Optional Double, handled identically to the other nullable Double members.
            _YleisKulutprosentti = StructuralObject.SetValidValue(value, "YleisKulutprosentti")
            ReportPropertyChanged("YleisKulutprosentti")
        End Set
    End Property
    Private _YleisKulutprosentti As Global.System.Nullable(Of Global.System.Double)

    '''<summary>
    ''' No Metadata Documentation available.
    '''</summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true)> _
    <DataMemberAttribute()> _
    Public Property Kateprosentti() As Global.System.Nullable(Of Global.System.Double)
        Get
            Return _Kateprosentti
        End Get
        Set
            ReportPropertyChanging("Kateprosentti")
            ' Optional Double. Nothing is accepted and is reported as a change.
            _Kateprosentti = StructuralObject.SetValidValue(value, "Kateprosentti")
            ReportPropertyChanged("Kateprosentti")
        End Set
    End Property
    Private _Kateprosentti As Global.System.Nullable(Of Global.System.Double)

    '''<summary>
    ''' No Metadata Documentation available.
    '''</summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true)> _
    <DataMemberAttribute()> _
    Public Property TavoitesarakeMkTunnus() As Global.System.String
        Get
            Return _TavoitesarakeMkTunnus
        End Get
        Set
            ReportPropertyChanging("TavoitesarakeMkTunnus")
            ' Optional string. Passing true allows Nothing.
            _TavoitesarakeMkTunnus = StructuralObject.SetValidValue(value, true, "TavoitesarakeMkTunnus")
            ReportPropertyChanged("TavoitesarakeMkTunnus")
        End Set
    End Property
    Private _TavoitesarakeMkTunnus As Global.System.String

    '''<summary>
    ''' No Metadata Documentation available.
    '''</summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true)> _
    <DataMemberAttribute()> _
    Public Property TavoitesarakeTuntiTunnus() As Global.System.String
        Get
            Return _TavoitesarakeTuntiTunnus
        End Get
        Set
            ReportPropertyChanging("TavoitesarakeTuntiTunnus")
            ' Optional string with the same rules as TavoitesarakeMkTunnus.
            _TavoitesarakeTuntiTunnus = StructuralObject.SetValidValue(value, true, "TavoitesarakeTuntiTunnus")
            ReportPropertyChanged("TavoitesarakeTuntiTunnus")
        End Set
    End Property
    Private _TavoitesarakeTuntiTunnus As Global.System.String

    '''<summary>
    ''' No Metadata Documentation available.
    '''</summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true)> _
    <DataMemberAttribute()> _
    Public Property Nousuvaraus() As Global.System.Nullable(Of Global.System.Double)
        Get
            Return _Nousuvaraus
        End Get
        Set
            ReportPropertyChanging("Nousuvaraus")
            ' Optional Double. Any value or Nothing is stored.
            _Nousuvaraus = StructuralObject.SetValidValue(value, "Nousuvaraus")
            ReportPropertyChanged("Nousuvaraus")
        End Set
    End Property
    Private _Nousuvaraus As Global.System.Nullable(Of Global.System.Double)

    '''<summary>
    ''' No Metadata Documentation available.
    '''</summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true)> _
    <DataMemberAttribute()> _
    Public Property TarkkailuSosiaalikulu() As Global.System.Nullable(Of Global.System.Double)
        Get
            Return _TarkkailuSosiaalikulu
        End Get
        Set
            ReportPropertyChanging("TarkkailuSosiaalikulu")
            ' Optional Double stored through the same nullable overload.
            _TarkkailuSosiaalikulu = StructuralObject.SetValidValue(value, "TarkkailuSosiaalikulu")
            ReportPropertyChanged("TarkkailuSosiaalikulu")
        End Set
    End Property
    Private _TarkkailuSosiaalikulu As Global.System.Nullable(Of Global.System.Double)

    '''<summary>
    ''' No Metadata Documentation available.
    '''</summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true)> _
    <DataMemberAttribute()> _
    Public Property upsize_ts() As Global.System.Byte()
        Get
            ' upsize_ts is the only member read through StructuralObject.GetValidValue rather than
            ' by returning its field directly. It is also the only byte-array member in the file.
            Return StructuralObject.GetValidValue(_upsize_ts)
        End Get
        Set
            ReportPropertyChanging("upsize_ts")
            ' The byte-array overload with true accepts Nothing, so this member can be cleared.
            _upsize_ts = StructuralObject.SetValidValue(value, true, "upsize_ts")
            ReportPropertyChanged("upsize_ts")
        End Set
    End Property
    ''' <summary>
    ''' Backing field for upsize_ts. It is Nothing until assigned, because the factory does not set
    ''' it.
    ''' </summary>
    Private _upsize_ts As Global.System.Byte()

    '''<summary>
    ''' No Metadata Documentation available.
    '''</summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=false)> _
    <DataMemberAttribute()> _
    Public Property Kerroin() As Global.System.Double
        Get
            ' Non-nullable Double required by the factory. A fresh instance built without the
            ' factory reads 0 here.
            Return _Kerroin
        End Get
        Set
            ReportPropertyChanging("Kerroin")
            ' No range or sign check is made, so values such as 0 or negative numbers are stored
            ' unchanged.
            _Kerroin = StructuralObject.SetValidValue(value, "Kerroin")
            ReportPropertyChanged("Kerroin")
        End Set
    End Property
    Private _Kerroin As Global.System.Double

    '''<summary>
    ''' No Metadata Documentation available.
    '''</summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true)> _
    <DataMemberAttribute()> _
    Public Property TavSosiaaliKuluPros() As Global.System.Nullable(Of Global.System.Double)
        Get
            ' Optional Double, kept separately from SosiaaliKuluPros and TakSosiaaliKuluPros. No
            ' code here relates the three values to each other.
            Return _TavSosiaaliKuluPros
        End Get
        Set
            ReportPropertyChanging("TavSosiaaliKuluPros")
            _TavSosiaaliKuluPros = StructuralObject.SetValidValue(value, "TavSosiaaliKuluPros")
            ReportPropertyChanged("TavSosiaaliKuluPros")
        End Set
    End Property
    Private _TavSosiaaliKuluPros As Global.System.Nullable(Of Global.System.Double)

    '''<summary>
    ''' No Metadata Documentation available.
    '''</summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true)> _
    <DataMemberAttribute()> _
    Public Property TakSosiaaliKuluPros() As Global.System.Nullable(Of Global.System.Double)
        Get
            Return _TakSosiaaliKuluPros
        End Get
        Set
            ReportPropertyChanging("TakSosiaaliKuluPros")
            ' Optional Double with the same nullable handling as TavSosiaaliKuluPros.
            _TakSosiaaliKuluPros = StructuralObject.SetValidValue(value, "TakSosiaaliKuluPros")
            ReportPropertyChanged("TakSosiaaliKuluPros")
        End Set
    End Property
    Private _TakSosiaaliKuluPros As Global.System.Nullable(Of Global.System.Double)

    '''<summary>
    ''' No Metadata Documentation available.
    '''</summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=false)> _
    <DataMemberAttribute()> _
    Public Property AlvKasittely() As Global.System.Int16
        Get
            ' Required Int16 that is set by the factory. It reads 0 until assigned.
            Return _AlvKasittely
        End Get
        Set
            ReportPropertyChanging("AlvKasittely")
            ' Stored as given, with no check against a fixed set of values.
            _AlvKasittely = StructuralObject.SetValidValue(value, "AlvKasittely")
            ReportPropertyChanged("AlvKasittely")
        End Set
    End Property
    Private _AlvKasittely As Global.System.Int16

    '''<summary>
    ''' No Metadata Documentation available.
    '''</summary>
    <XmlIgnoreAttribute(),  _
     SoapIgnoreAttribute(),  _
     DataMemberAttribute(),  _
     EdmRelationshipNavigationPropertyAttribute("TCMBudgetModel", "Project1CostClass1", "Project1")> _
    Public Property Project1() As Project1
        Get
            ' Reads the related Project1 through the "Project1" role of
            ' "TCMBudgetModel.Project1CostClass1". The result is Nothing when no entity is
            ' related.
            Return CType(Me, IEntityWithRelationships).RelationshipManager.GetRelatedReference(Of Project1)("TCMBudgetModel.Project1CostClass1", "Project1").Value
        End Get
        Set
            ' Setting Project1 changes the relationship only. It does not touch the ProjectID
            ' scalar in this code.
            CType(Me, IEntityWithRelationships).RelationshipManager.GetRelatedReference(Of Project1)("TCMBudgetModel.Project1CostClass1", "Project1").Value = value
        End Set
    End Property

    '''<summary>
    ''' No Metadata Documentation available.
    '''</summary>
    <BrowsableAttribute(false),  _
     DataMemberAttribute()> _
    Public Property Project1Reference() As EntityReference(Of Project1)
        Get
            ' Returns the reference object for the Project1 role, using the same relationship
            ' strings as the property above.
            Return CType(Me, IEntityWithRelationships).RelationshipManager.GetRelatedReference(Of Project1)("TCMBudgetModel.Project1CostClass1", "Project1")
        End Get
        Set
            ' Nothing is ignored, so this setter only attaches a supplied reference and never
            ' clears one. Set Project1 to Nothing to remove the relationship.
            If (Not value Is Nothing) Then
                CType(Me, IEntityWithRelationships).RelationshipManager.InitializeRelatedReference(Of Project1)("TCMBudgetModel.Project1CostClass1", "Project1", value)
            End If
        End Set
    End Property

End Class

End Namespace
