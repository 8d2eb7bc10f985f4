' Defines two Entity Framework entity classes, Component and ComponentQuantity, mapped to the
' TCMModel conceptual model, plus a metadata class that sets the display order of some Component
' fields. Each scalar property keeps its value in a private field and wraps the write between
' ReportPropertyChanging and ReportPropertyChanged, so the object context's change tracker and any
' property-change listeners see the edit. StructuralObject.SetValidValue checks the value against
' the nullability declared in the property's EdmScalarProperty attribute. Relationships are not
' held in fields: navigation properties ask the RelationshipManager for the reference or
' collection named by an association and role string. ComponentQuantity points back to Component
' through the same ComponentComponentQuantity association that Component exposes as a collection.
Imports System.ComponentModel
Imports System.ComponentModel.DataAnnotations
Imports System.Data.Objects.DataClasses
Imports System.Runtime.Serialization
Imports System.Xml.Serialization

''' <summary>
''' DataContract with IsReference set to True makes the serializer write shared objects once and
''' refer to them afterwards. Without it, the two-way Component and ComponentQuantity links would
''' form a cycle that the serializer could not write. MetadataTypeAttribute attaches the display
''' annotations declared in the nested ComponentMetadata class to this entity.
''' </summary>
<Serializable()> _
<EdmEntityType(NamespaceName:="TCMModel", Name:="Component")> _
<DataContract(IsReference:=True)> _
<MetadataTypeAttribute(GetType(Component.ComponentMetadata))> _
Public Class Component
    Inherits EntityObject

    ''' <summary>
    ''' Backing fields hold the scalar column values. Relationship data lives in the
    ''' RelationshipManager instead, which is why no fields exist here for Calculation or the
    ''' related collections.
    ''' </summary>
    Private _ComponentID As Integer
    Private _CalculationID As Integer
    ''' <summary>
    ''' The Nullable(Of Short) and Nullable(Of DateTime) fields match the columns marked
    ''' IsNullable:=True. The plain value-type fields match columns that can never be Nothing.
    ''' </summary>
    Private _Merkitty As Short?
    Private _MuistiLappuTunnus As Short?
    Private _Code As String
    Private _Name As String
    Private _Muistio As String
    Private _Yksikko As String
    Private _tyyppi As Short?
    Private _ErittelyTunnukset As String
    Private _AikaLeima As DateTime?
    Private _alkupera As Short?
    Private _ClassCode As String
    Private _MalliSuorite As Short
    Private _ExtraID As String
    Private _LastPicture As String
    Private _LastZoom As String
    ''' <summary>
    ''' LayerFile holds raw bytes. LayerFileSize is a separate non-nullable column, and no code here
    ''' keeps the two in step.
    ''' </summary>
    Private _LayerFile As Byte()
    Private _LayerFileSize As Integer
    Private _External_ID As Guid?
    Private _CreateTime As DateTime?
    Private _UserName As String

    Public Sub New()
    End Sub

    ''' <summary>
    ''' Builds a new Component with the seven properties whose columns are non-nullable:
    ''' ComponentID, CalculationID, ClassCode, MalliSuorite, ExtraID, LayerFileSize and UserName.
    ''' Each value goes through its property setter, so the string arguments are checked by
    ''' SetValidValue. Passing Nothing for classCode, extraID or userName therefore fails at
    ''' creation rather than at save time.
    ''' </summary>
    Public Shared Function CreateComponent(componentID As Integer, calculationID As Integer, classCode As String, malliSuorite As Short, extraID As String, layerFileSize As Integer, userName As String) As Component
        Return New Component() With {.ComponentID = componentID, .CalculationID = calculationID, .ClassCode = classCode, .MalliSuorite = malliSuorite, .ExtraID = extraID, .LayerFileSize = layerFileSize, .UserName = userName}
    End Function

    ''' <summary>
    ''' ComponentID is the entity key, as EntityKeyProperty:=True marks. It is the only Component
    ''' property whose setter skips the change notifications when the value is unchanged.
    ''' </summary>
    <EdmScalarProperty(EntityKeyProperty:=True, IsNullable:=False)> _
    <DataMember()> _
    Public Property ComponentID As Integer
        Get
            Return _ComponentID
        End Get
        Set(value As Integer)
            ' The equality guard turns a same-value assignment into a no-op. For example, if the
            ' key is already 5, assigning 5 raises no changing or changed report, while assigning
            ' 6 reports a key change. Without the guard, re-setting a key to its own value would
            ' still reach the change tracker as a key edit.
            If _ComponentID <> value Then
                ReportPropertyChanging("ComponentID")
                _ComponentID = StructuralObject.SetValidValue(value, "ComponentID")
                ReportPropertyChanged("ComponentID")
            End If
        End Set
    End Property

    ''' <summary>
    ''' Unlike the key, CalculationID reports changing and changed even when the new value equals
    ''' the old one. It is a plain integer column; the Calculation navigation property below reaches
    ''' the related entity through the RelationshipManager instead.
    ''' </summary>
    <EdmScalarProperty(EntityKeyProperty:=False, IsNullable:=False)> _
    <DataMember()> _
    Public Property CalculationID As Integer
        Get
            Return _CalculationID
        End Get
        Set(value As Integer)
            ' ReportPropertyChanging must come before the field write and ReportPropertyChanged
            ' after it. The tracker and listeners use this pair to see the value before and after
            ' the edit, so the order of these three lines matters in every setter here.
            ReportPropertyChanging("CalculationID")
            _CalculationID = StructuralObject.SetValidValue(value, "CalculationID")
            ReportPropertyChanged("CalculationID")
        End Set
    End Property

    <EdmScalarProperty(EntityKeyProperty:=False, IsNullable:=True)> _
    <DataMember()> _
    Public Property Merkitty As Short?
        Get
            Return _Merkitty
        End Get
        Set(value As Short?)
            ReportPropertyChanging("Merkitty")
            _Merkitty = StructuralObject.SetValidValue(value, "Merkitty")
            ReportPropertyChanged("Merkitty")
        End Set
    End Property

    <EdmScalarProperty(EntityKeyProperty:=False, IsNullable:=True)> _
    <DataMember()> _
    Public Property MuistiLappuTunnus As Short?
        Get
            Return _MuistiLappuTunnus
        End Get
        Set(value As Short?)
            ReportPropertyChanging("MuistiLappuTunnus")
            _MuistiLappuTunnus = StructuralObject.SetValidValue(value, "MuistiLappuTunnus")
            ReportPropertyChanged("MuistiLappuTunnus")
        End Set
    End Property

    ''' <summary>
    ''' The string properties from Code onward pass True as the nullable flag to SetValidValue, so
    ''' Nothing is accepted and stored as is.
    ''' </summary>
    <EdmScalarProperty(EntityKeyProperty:=False, IsNullable:=True)> _
    <DataMember()> _
    Public Property Code As String
        Get
            Return _Code
        End Get
        Set(value As String)
            ReportPropertyChanging("Code")
            _Code = StructuralObject.SetValidValue(value, True, "Code")
            ReportPropertyChanged("Code")
        End Set
    End Property

    <EdmScalarProperty(EntityKeyProperty:=False, IsNullable:=True)> _
    <DataMember()> _
    Public Property Name As String
        Get
            Return _Name
        End Get
        Set(value As String)
            ReportPropertyChanging("Name")
            _Name = StructuralObject.SetValidValue(value, True, "Name")
            ReportPropertyChanged("Name")
        End Set
    End Property

    <EdmScalarProperty(EntityKeyProperty:=False, IsNullable:=True)> _
    <DataMember()> _
    Public Property Muistio As String
        Get
            Return _Muistio
        End Get
        Set(value As String)
            ReportPropertyChanging("Muistio")
            _Muistio = StructuralObject.SetValidValue(value, True, "Muistio")
            ReportPropertyChanged("Muistio")
        End Set
    End Property

    <EdmScalarProperty(EntityKeyProperty:=False, IsNullable:=True)> _
    <DataMember()> _
    Public Property Yksikko As String
        Get
            Return _Yksikko
        End Get
        Set(value As String)
            ReportPropertyChanging("Yksikko")
            _Yksikko = StructuralObject.SetValidValue(value, True, "Yksikko")
            ReportPropertyChanged("Yksikko")
        End Set
    End Property

    <EdmScalarProperty(EntityKeyProperty:=False, IsNullable:=True)> _
    <DataMember()> _
    Public Property tyyppi As Short?
        Get
            Return _tyyppi
        End Get
        Set(value As Short?)
            ReportPropertyChanging("tyyppi")
            _tyyppi = StructuralObject.SetValidValue(value, "tyyppi")
            ReportPropertyChanged("tyyppi")
        End Set
    End Property

    <EdmScalarProperty(EntityKeyProperty:=False, IsNullable:=True)> _
    <DataMember()> _
    Public Property ErittelyTunnukset As String
        Get
            Return _ErittelyTunnukset
        End Get
        Set(value As String)
            ReportPropertyChanging("ErittelyTunnukset")
            _ErittelyTunnukset = StructuralObject.SetValidValue(value, True, "ErittelyTunnukset")
            ReportPropertyChanged("ErittelyTunnukset")
        End Set
    End Property

    <EdmScalarProperty(EntityKeyProperty:=False, IsNullable:=True)> _
    <DataMember()> _
    Public Property AikaLeima As DateTime?
        Get
            Return _AikaLeima
        End Get
        Set(value As DateTime?)
            ReportPropertyChanging("AikaLeima")
            _AikaLeima = StructuralObject.SetValidValue(value, "AikaLeima")
            ReportPropertyChanged("AikaLeima")
        End Set
    End Property

    <EdmScalarProperty(EntityKeyProperty:=False, IsNullable:=True)> _
    <DataMember()> _
    Public Property alkupera As Short?
        Get
            Return _alkupera
        End Get
        Set(value As Short?)
            ReportPropertyChanging("alkupera")
            _alkupera = StructuralObject.SetValidValue(value, "alkupera")
            ReportPropertyChanged("alkupera")
        End Set
    End Property

    ''' <summary>
    ''' ClassCode is declared non-nullable in its EdmScalarProperty attribute.
    ''' </summary>
    <EdmScalarProperty(EntityKeyProperty:=False, IsNullable:=False)> _
    <DataMember()> _
    Public Property ClassCode As String
        Get
            Return _ClassCode
        End Get
        Set(value As String)
            ReportPropertyChanging("ClassCode")
            ' Passing False as the nullable flag makes SetValidValue reject Nothing for this
            ' property, unlike the nullable strings above. ExtraID and UserName follow the same
            ' rule.
            _ClassCode = StructuralObject.SetValidValue(value, False, "ClassCode")
            ReportPropertyChanged("ClassCode")
        End Set
    End Property

    ''' <summary>
    ''' MalliSuorite is a plain Short, so it is always present. A new Component built with New()
    ''' holds 0 here until a value is set.
    ''' </summary>
    <EdmScalarProperty(EntityKeyProperty:=False, IsNullable:=False)> _
    <DataMember()> _
    Public Property MalliSuorite As Short
        Get
            Return _MalliSuorite
        End Get
        Set(value As Short)
            ReportPropertyChanging("MalliSuorite")
            _MalliSuorite = StructuralObject.SetValidValue(value, "MalliSuorite")
            ReportPropertyChanged("MalliSuorite")
        End Set
    End Property

    <EdmScalarProperty(EntityKeyProperty:=False, IsNullable:=False)> _
    <DataMember()> _
    Public Property ExtraID As String
        Get
            Return _ExtraID
        End Get
        Set(value As String)
            ReportPropertyChanging("ExtraID")
            _ExtraID = StructuralObject.SetValidValue(value, False, "ExtraID")
            ReportPropertyChanged("ExtraID")
        End Set
    End Property

    <EdmScalarProperty(EntityKeyProperty:=False, IsNullable:=True)> _
    <DataMember()> _
    Public Property LastPicture As String
        Get
            Return _LastPicture
        End Get
        Set(value As String)
            ReportPropertyChanging("LastPicture")
            _LastPicture = StructuralObject.SetValidValue(value, True, "LastPicture")
            ReportPropertyChanged("LastPicture")
        End Set
    End Property

    <EdmScalarProperty(EntityKeyProperty:=False, IsNullable:=True)> _
    <DataMember()> _
    Public Property LastZoom As String
        Get
            Return _LastZoom
        End Get
        Set(value As String)
            ReportPropertyChanging("LastZoom")
            _LastZoom = StructuralObject.SetValidValue(value, True, "LastZoom")
            ReportPropertyChanged("LastZoom")
        End Set
    End Property

    ''' <summary>
    ''' LayerFile is the only property in the file whose getter also goes through StructuralObject,
    ''' using GetValidValue. The other getters return their backing field directly.
    ''' </summary>
    <EdmScalarProperty(EntityKeyProperty:=False, IsNullable:=True)> _
    <DataMember()> _
    Public Property LayerFile As Byte()
        Get
            Return StructuralObject.GetValidValue(_LayerFile)
        End Get
        Set(value As Byte())
            ReportPropertyChanging("LayerFile")
            ' The byte array setter uses the string-style overload with a nullable flag of True,
            ' so Nothing clears the stored bytes.
            _LayerFile = StructuralObject.SetValidValue(value, True, "LayerFile")
            ReportPropertyChanged("LayerFile")
        End Set
    End Property

    ''' <summary>
    ''' LayerFileSize is non-nullable and defaults to 0 until set. It is set independently of
    ''' LayerFile.
    ''' </summary>
    <EdmScalarProperty(EntityKeyProperty:=False, IsNullable:=False)> _
    <DataMember()> _
    Public Property LayerFileSize As Integer
        Get
            Return _LayerFileSize
        End Get
        Set(value As Integer)
            ReportPropertyChanging("LayerFileSize")
            _LayerFileSize = StructuralObject.SetValidValue(value, "LayerFileSize")
            ReportPropertyChanged("LayerFileSize")
        End Set
    End Property

    ''' <summary>
    ''' External_ID is an optional Guid column. Nothing means no value is stored.
    ''' </summary>
    <EdmScalarProperty(EntityKeyProperty:=False, IsNullable:=True)> _
    <DataMember()> _
    Public Property External_ID As Guid?
        Get
            Return _External_ID
        End Get
        Set(value As Guid?)
            ReportPropertyChanging("External_ID")
            _External_ID = StructuralObject.SetValidValue(value, "External_ID")
            ReportPropertyChanged("External_ID")
        End Set
    End Property

    <EdmScalarProperty(EntityKeyProperty:=False, IsNullable:=True)> _
    <DataMember()> _
    Public Property CreateTime As DateTime?
        Get
            Return _CreateTime
        End Get
        Set(value As DateTime?)
            ReportPropertyChanging("CreateTime")
            _CreateTime = StructuralObject.SetValidValue(value, "CreateTime")
            ReportPropertyChanged("CreateTime")
        End Set
    End Property

    <EdmScalarProperty(EntityKeyProperty:=False, IsNullable:=False)> _
    <DataMember()> _
    Public Property UserName As String
        Get
            Return _UserName
        End Get
        Set(value As String)
            ReportPropertyChanging("UserName")
            _UserName = StructuralObject.SetValidValue(value, False, "UserName")
            ReportPropertyChanged("UserName")
        End Set
    End Property

    ''' <summary>
    ''' XmlIgnore and SoapIgnore keep this navigation property out of XML and SOAP serialization,
    ''' which do not follow object references and would loop on the back-link. DataMember still
    ''' includes it in DataContract serialization, which can handle the reference because
    ''' IsReference is set on the class.
    ''' </summary>
    <XmlIgnore()> _
    <SoapIgnore()> _
    <DataMember()> _
    <EdmRelationshipNavigationProperty("TCMModel", "CalculationComponent", "Calculation")> _
    Public Property Calculation As Calculation
        Get
            ' The getter resolves the CalculationComponent association from the Calculation role
            ' and returns the Value of that reference. It does not load the related row itself, so
            ' Value may be Nothing if the relationship has not been filled in.
            Return CType(Me, IEntityWithRelationships).RelationshipManager.GetRelatedReference(Of Calculation)("TCMModel.CalculationComponent", "Calculation").Value
        End Get
        Set(value As Calculation)
            ' Setting Value on the same EntityReference changes which Calculation this Component
            ' is linked to, and the RelationshipManager records that change.
            CType(Me, IEntityWithRelationships).RelationshipManager.GetRelatedReference(Of Calculation)("TCMModel.CalculationComponent", "Calculation").Value = value
        End Set
    End Property

    ''' <summary>
    ''' The Browsable(False) attribute hides the raw EntityReference from designers and property
    ''' grids, leaving the Calculation property as the visible one. Callers use this reference to
    ''' load or inspect the relationship rather than just read the related object.
    ''' </summary>
    <Browsable(False)> _
    <DataMember()> _
    Public Property CalculationReference As EntityReference(Of Calculation)
        Get
            Return CType(Me, IEntityWithRelationships).RelationshipManager.GetRelatedReference(Of Calculation)("TCMModel.CalculationComponent", "Calculation")
        End Get
        Set(value As EntityReference(Of Calculation))
            ' A Nothing assignment is ignored, so the existing reference is left in place. A
            ' non-Nothing reference is attached with InitializeRelatedReference, which supports
            ' rebuilding the link when the entity is deserialized.
            If value IsNot Nothing Then
                CType(Me, IEntityWithRelationships).RelationshipManager.InitializeRelatedReference(Of Calculation)("TCMModel.CalculationComponent", "Calculation", value)
            End If
        End Set
    End Property

    ''' <summary>
    ''' ComponentQuantities is the many side of the ComponentComponentQuantity association.
    ''' ComponentQuantity.Component below is the other end of the same association.
    ''' </summary>
    <XmlIgnore()> _
    <SoapIgnore()> _
    <DataMember()> _
    <EdmRelationshipNavigationProperty("TCMModel", "ComponentComponentQuantity", "ComponentQuantity")> _
    Public Property ComponentQuantities As EntityCollection(Of ComponentQuantity)
        Get
            ' Returns the live EntityCollection from the RelationshipManager. Adding an item to it
            ' or removing one from it changes the relationship rather than a copy.
            Return CType(Me, IEntityWithRelationships).RelationshipManager.GetRelatedCollection(Of ComponentQuantity)("TCMModel.ComponentComponentQuantity", "ComponentQuantity")
        End Get
        Set(value As EntityCollection(Of ComponentQuantity))
            ' As with the reference setter, Nothing is ignored and a supplied collection is
            ' attached with InitializeRelatedCollection. Assigning a collection does not clear the
            ' old one first.
            If value IsNot Nothing Then
                CType(Me, IEntityWithRelationships).RelationshipManager.InitializeRelatedCollection(Of ComponentQuantity)("TCMModel.ComponentComponentQuantity", "ComponentQuantity", value)
            End If
        End Set
    End Property

    ''' <summary>
    ''' Resources follows the same pattern as ComponentQuantities, using the ComponentResource
    ''' association and the Resource role string.
    ''' </summary>
    <XmlIgnore()> _
    <SoapIgnore()> _
    <DataMember()> _
    <EdmRelationshipNavigationProperty("TCMModel", "ComponentResource", "Resource")> _
    Public Property Resources As EntityCollection(Of Resource)
        Get
            Return CType(Me, IEntityWithRelationships).RelationshipManager.GetRelatedCollection(Of Resource)("TCMModel.ComponentResource", "Resource")
        End Get
        Set(value As EntityCollection(Of Resource))
            If value IsNot Nothing Then
                CType(Me, IEntityWithRelationships).RelationshipManager.InitializeRelatedCollection(Of Resource)("TCMModel.ComponentResource", "Resource", value)
            End If
        End Set
    End Property

    ''' <summary>
    ''' BuildingElementComponents uses the ComponentBuildingElementComponent association. Its setter
    ''' ignores Nothing in the same way as the other collection setters.
    ''' </summary>
    <XmlIgnore()> _
    <SoapIgnore()> _
    <DataMember()> _
    <EdmRelationshipNavigationProperty("TCMModel", "ComponentBuildingElementComponent", "BuildingElementComponent")> _
    Public Property BuildingElementComponents As EntityCollection(Of BuildingElementComponent)
        Get
            Return CType(Me, IEntityWithRelationships).RelationshipManager.GetRelatedCollection(Of BuildingElementComponent)("TCMModel.ComponentBuildingElementComponent", "BuildingElementComponent")
        End Get
        Set(value As EntityCollection(Of BuildingElementComponent))
            If value IsNot Nothing Then
                CType(Me, IEntityWithRelationships).RelationshipManager.InitializeRelatedCollection(Of BuildingElementComponent)("TCMModel.ComponentBuildingElementComponent", "BuildingElementComponent", value)
            End If
        End Set
    End Property

    ''' <summary>
    ''' Metadata information for the [TCMModel.Component] entity.
    ''' </summary>
    Friend NotInheritable Class ComponentMetadata

        ''' <summary>
        ''' The fields exist only to carry Display attributes, and they are matched to Component
        ''' properties by name. The order 0 to 3 places ComponentID, Code, Name and ClassCode first
        ''' for any consumer that reads DataAnnotations display order.
        ''' </summary>
        <Display(Order:=0)> _
        Public ComponentID As Integer

        <Display(Order:=1)> _
        Public Code As String

        <Display(Order:=2)> _
        Public Name As String

        <Display(Order:=3)> _
        Public ClassCode As String

        ''' <summary>
        ''' The private constructor means the class is never instantiated; only its attributes are
        ''' read, through the MetadataTypeAttribute on Component.
        ''' </summary>
        Private Sub New()
            MyBase.New()
        End Sub
    End Class
End Class

''' <summary>
''' ComponentQuantity has no MetadataTypeAttribute, so no display order is declared for it.
''' Otherwise it uses the same serialization and change-tracking pattern as Component.
''' </summary>
<Serializable()> _
<EdmEntityType(NamespaceName:="TCMModel", Name:="ComponentQuantity")> _
<DataContract(IsReference:=True)> _
Public Class ComponentQuantity
    Inherits EntityObject

    ''' <summary>
    ''' The private fields mirror the ComponentQuantity columns. The Nullable(Of Integer)
    ''' identifiers are the optional links, and the plain types are required values.
    ''' </summary>
    Private _ComponentQuantityID As Integer
    Private _ComponentID As Integer
    Private _Sijainti_Tunnus As String
    ''' <summary>
    ''' Maara is a non-nullable Double, so a new instance holds 0.0 until it is set.
    ''' </summary>
    Private _Maara As Double
    Private _MaaraLahde As Short
    Private _RaErittely_ID As Integer?
    Private _Tila_Tunnus As String
    Private _Selite As String
    Private _Ryhma As String
    Private _Tila_ID As Integer?
    Private _Osamitta_ID As Integer?
    Private _KalusteVaruste_ID As Integer?
    Private _UserName As String
    Private _CreateTime As DateTime?
    Private _SourceApplication As String

    Public Sub New()
    End Sub

    ''' <summary>
    ''' Sets the nine non-nullable properties: the key, ComponentID, Sijainti_Tunnus, Maara,
    ''' MaaraLahde, Selite, Ryhma, UserName and SourceApplication. Any of the five string arguments
    ''' that is Nothing is rejected by its setter during construction.
    ''' </summary>
    Public Shared Function CreateComponentQuantity(componentQuantityID As Integer, componentID As Integer, sijainti_Tunnus As String, maara As Double, maaraLahde As Short, selite As String, ryhma As String, userName As String, sourceApplication As String) As ComponentQuantity
        Return New ComponentQuantity() With {.ComponentQuantityID = componentQuantityID, .ComponentID = componentID, .Sijainti_Tunnus = sijainti_Tunnus, .Maara = maara, .MaaraLahde = maaraLahde, .Selite = selite, .Ryhma = ryhma, .UserName = userName, .SourceApplication = sourceApplication}
    End Function

    <EdmScalarProperty(EntityKeyProperty:=True, IsNullable:=False)> _
    <DataMember()> _
    Public Property ComponentQuantityID As Integer
        Get
            Return _ComponentQuantityID
        End Get
        Set(value As Integer)
            ' The same-value guard as on Component.ComponentID applies here. Re-assigning the
            ' current key raises no change reports.
            If _ComponentQuantityID <> value Then
                ReportPropertyChanging("ComponentQuantityID")
                _ComponentQuantityID = StructuralObject.SetValidValue(value, "ComponentQuantityID")
                ReportPropertyChanged("ComponentQuantityID")
            End If
        End Set
    End Property

    ''' <summary>
    ''' ComponentID is stored as a plain integer column, alongside the Component navigation property
    ''' that resolves through the relationship. The setter here does not touch the relationship.
    ''' </summary>
    <EdmScalarProperty(EntityKeyProperty:=False, IsNullable:=False)> _
    <DataMember()> _
    Public Property ComponentID As Integer
        Get
            Return _ComponentID
        End Get
        Set(value As Integer)
            ReportPropertyChanging("ComponentID")
            _ComponentID = StructuralObject.SetValidValue(value, "ComponentID")
            ReportPropertyChanged("ComponentID")
        End Set
    End Property

    <EdmScalarProperty(EntityKeyProperty:=False, IsNullable:=False)> _
    <DataMember()> _
    Public Property Sijainti_Tunnus As String
        Get
            Return _Sijainti_Tunnus
        End Get
        Set(value As String)
            ReportPropertyChanging("Sijainti_Tunnus")
            ' Sijainti_Tunnus is non-nullable, so SetValidValue is called with False and refuses
            ' Nothing.
            _Sijainti_Tunnus = StructuralObject.SetValidValue(value, False, "Sijainti_Tunnus")
            ReportPropertyChanged("Sijainti_Tunnus")
        End Set
    End Property

    <EdmScalarProperty(EntityKeyProperty:=False, IsNullable:=False)> _
    <DataMember()> _
    Public Property Maara As Double
        Get
            Return _Maara
        End Get
        Set(value As Double)
            ReportPropertyChanging("Maara")
            _Maara = StructuralObject.SetValidValue(value, "Maara")
            ReportPropertyChanged("Maara")
        End Set
    End Property

    ''' <summary>
    ''' MaaraLahde is a required Short and defaults to 0 on a new instance.
    ''' </summary>
    <EdmScalarProperty(EntityKeyProperty:=False, IsNullable:=False)> _
    <DataMember()> _
    Public Property MaaraLahde As Short
        Get
            Return _MaaraLahde
        End Get
        Set(value As Short)
            ReportPropertyChanging("MaaraLahde")
            _MaaraLahde = StructuralObject.SetValidValue(value, "MaaraLahde")
            ReportPropertyChanged("MaaraLahde")
        End Set
    End Property

    <EdmScalarProperty(EntityKeyProperty:=False, IsNullable:=True)> _
    <DataMember()> _
    Public Property RaErittely_ID As Integer?
        Get
            Return _RaErittely_ID
        End Get
        Set(value As Integer?)
            ReportPropertyChanging("RaErittely_ID")
            _RaErittely_ID = StructuralObject.SetValidValue(value, "RaErittely_ID")
            ReportPropertyChanged("RaErittely_ID")
        End Set
    End Property

    <EdmScalarProperty(EntityKeyProperty:=False, IsNullable:=True)> _
    <DataMember()> _
    Public Property Tila_Tunnus As String
        Get
            Return _Tila_Tunnus
        End Get
        Set(value As String)
            ReportPropertyChanging("Tila_Tunnus")
            _Tila_Tunnus = StructuralObject.SetValidValue(value, True, "Tila_Tunnus")
            ReportPropertyChanged("Tila_Tunnus")
        End Set
    End Property

    ''' <summary>
    ''' Selite and Ryhma are required strings. Their setters pass False as the nullable flag, unlike
    ''' the nullable Tila_Tunnus above.
    ''' </summary>
    <EdmScalarProperty(EntityKeyProperty:=False, IsNullable:=False)> _
    <DataMember()> _
    Public Property Selite As String
        Get
            Return _Selite
        End Get
        Set(value As String)
            ReportPropertyChanging("Selite")
            _Selite = StructuralObject.SetValidValue(value, False, "Selite")
            ReportPropertyChanged("Selite")
        End Set
    End Property

    <EdmScalarProperty(EntityKeyProperty:=False, IsNullable:=False)> _
    <DataMember()> _
    Public Property Ryhma As String
        Get
            Return _Ryhma
        End Get
        Set(value As String)
            ReportPropertyChanging("Ryhma")
            _Ryhma = StructuralObject.SetValidValue(value, False, "Ryhma")
            ReportPropertyChanged("Ryhma")
        End Set
    End Property

    <EdmScalarProperty(EntityKeyProperty:=False, IsNullable:=True)> _
    <DataMember()> _
    Public Property Tila_ID As Integer?
        Get
            Return _Tila_ID
        End Get
        Set(value As Integer?)
            ReportPropertyChanging("Tila_ID")
            _Tila_ID = StructuralObject.SetValidValue(value, "Tila_ID")
            ReportPropertyChanged("Tila_ID")
        End Set
    End Property

    <EdmScalarProperty(EntityKeyProperty:=False, IsNullable:=True)> _
    <DataMember()> _
    Public Property Osamitta_ID As Integer?
        Get
            Return _Osamitta_ID
        End Get
        Set(value As Integer?)
            ReportPropertyChanging("Osamitta_ID")
            _Osamitta_ID = StructuralObject.SetValidValue(value, "Osamitta_ID")
            ReportPropertyChanged("Osamitta_ID")
        End Set
    End Property

    <EdmScalarProperty(EntityKeyProperty:=False, IsNullable:=True)> _
    <DataMember()> _
    Public Property KalusteVaruste_ID As Integer?
        Get
            Return _KalusteVaruste_ID
        End Get
        Set(value As Integer?)
            ReportPropertyChanging("KalusteVaruste_ID")
            _KalusteVaruste_ID = StructuralObject.SetValidValue(value, "KalusteVaruste_ID")
            ReportPropertyChanged("KalusteVaruste_ID")
        End Set
    End Property

    <EdmScalarProperty(EntityKeyProperty:=False, IsNullable:=False)> _
    <DataMember()> _
    Public Property UserName As String
        Get
            Return _UserName
        End Get
        Set(value As String)
            ReportPropertyChanging("UserName")
            _UserName = StructuralObject.SetValidValue(value, False, "UserName")
            ReportPropertyChanged("UserName")
        End Set
    End Property

    <EdmScalarProperty(EntityKeyProperty:=False, IsNullable:=True)> _
    <DataMember()> _
    Public Property CreateTime As DateTime?
        Get
            Return _CreateTime
        End Get
        Set(value As DateTime?)
            ReportPropertyChanging("CreateTime")
            _CreateTime = StructuralObject.SetValidValue(value, "CreateTime")
            ReportPropertyChanged("CreateTime")
        End Set
    End Property

    ''' <summary>
    ''' SourceApplication is non-nullable. It is one of the required values that
    ''' CreateComponentQuantity asks for.
    ''' </summary>
    <EdmScalarProperty(EntityKeyProperty:=False, IsNullable:=False)> _
    <DataMember()> _
    Public Property SourceApplication As String
        Get
            Return _SourceApplication
        End Get
        Set(value As String)
            ReportPropertyChanging("SourceApplication")
            _SourceApplication = StructuralObject.SetValidValue(value, False, "SourceApplication")
            ReportPropertyChanged("SourceApplication")
        End Set
    End Property

    ''' <summary>
    ''' The back-link to the owning Component is hidden from XML and SOAP serialization to avoid a
    ''' cycle, but it is kept for DataContract serialization.
    ''' </summary>
    <XmlIgnore()> _
    <SoapIgnore()> _
    <DataMember()> _
    <EdmRelationshipNavigationProperty("TCMModel", "ComponentComponentQuantity", "Component")> _
    Public Property Component As Component
        Get
            ' Reads the Value of the Component reference on the ComponentComponentQuantity
            ' association. It gives the same link that Component.ComponentQuantities holds from
            ' the other side.
            Return CType(Me, IEntityWithRelationships).RelationshipManager.GetRelatedReference(Of Component)("TCMModel.ComponentComponentQuantity", "Component").Value
        End Get
        Set(value As Component)
            CType(Me, IEntityWithRelationships).RelationshipManager.GetRelatedReference(Of Component)("TCMModel.ComponentComponentQuantity", "Component").Value = value
        End Set
    End Property

    ''' <summary>
    ''' Exposes the underlying EntityReference so callers can load or inspect the relationship
    ''' directly. It is hidden from designers by Browsable(False).
    ''' </summary>
    <Browsable(False)> _
    <DataMember()> _
    Public Property ComponentReference As EntityReference(Of Component)
        Get
            Return CType(Me, IEntityWithRelationships).RelationshipManager.GetRelatedReference(Of Component)("TCMModel.ComponentComponentQuantity", "Component")
        End Get
        Set(value As EntityReference(Of Component))
            ' Assigning Nothing leaves the current reference untouched. A non-Nothing value is
            ' attached through InitializeRelatedReference, matching the Component-side setters.
            If value IsNot Nothing Then
                CType(Me, IEntityWithRelationships).RelationshipManager.InitializeRelatedReference(Of Component)("TCMModel.ComponentComponentQuantity", "Component", value)
            End If
        End Set
    End Property

End Class
