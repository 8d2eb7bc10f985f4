Imports System
Imports System.ComponentModel
Imports System.Data.Objects.DataClasses
Imports System.Runtime.Serialization
Imports System.Xml.Serialization

''' <summary>
''' No Metadoc Comments for Component, English isn't available.
''' </summary>
<EdmEntityTypeAttribute(NamespaceName:="TCMProjectModel", Name:="Component"), _
 DataContractAttribute(IsReference:=True), _
 Serializable()> _
Public Class Component
    Inherits EntityObject

#Region "Factory Method"

    ''' <summary>
    ''' Create a new Component object.
    ''' </summary>
    ''' <param name="id">Initial value of the ID property.</param>
    ''' <param name="osakoodi">Initial value of the Osakoodi property.</param>
    ''' <param name="malliSuorite">Initial value of the MalliSuorite property.</param>
    ''' <param name="layerFileSize">Initial value of the LayerFileSize property.</param>
    ''' <param name="extraID">Initial value of the ExtraID property.</param>
    ''' <param name="userName">Initial value of the UserName property.</param>
    Public Shared Function CreateComponent(id As Int32, osakoodi As String, malliSuorite As Int16, layerFileSize As Int32, extraID As String, userName As String) As Component
        ' Only the properties the model marks non-nullable are set here, and every nullable
        ' property stays Nothing until assigned. The string setters for osakoodi, extraID and
        ' userName reject Nothing, so a Nothing argument throws here rather than at save time.
        Dim entity As Component = New Component()
        ' When id is 0 the setter's guard sees no change, so nothing is reported for the key and
        ' ID stays at its default of 0.
        entity.ID = id
        entity.Osakoodi = osakoodi
        entity.MalliSuorite = malliSuorite
        entity.LayerFileSize = layerFileSize
        entity.ExtraID = extraID
        entity.UserName = userName
        Return entity
    End Function

#End Region

#Region "Primitive Properties"

    ''' <summary>
    ''' No Metadoc Comments for ID, English isn't available.
    ''' </summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=True, IsNullable:=False), _
     DataMemberAttribute()> _
    Public Property ID() As Int32
        Get
            Return _ID
        End Get
        Set
            ' The key is compared first so that assigning the value it already holds does nothing.
            ' A real change goes through change tracking, which does not allow the key of an
            ' entity already tracked as existing to be altered.
            If (_ID <> Value) Then
                ' Changing must be reported before the field is written and Changed after it,
                ' because the tracker records the old value at the first call; swapping them would
                ' lose the original value. The name string must match the property name exactly,
                ' or tracking fails.
                ReportPropertyChanging("ID")
                _ID = StructuralObject.SetValidValue(Value, "ID")
                ReportPropertyChanged("ID")
            End If
        End Set
    End Property
    Private _ID As Int32

    ''' <summary>
    ''' No Metadoc Comments for AlaKohde_ID, English isn't available.
    ''' </summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=True), _
     DataMemberAttribute()> _
    Public Property AlaKohde_ID() As Nullable(Of Int32)
        Get
            Return _AlaKohde_ID
        End Get
        Set
            ' Unlike ID, this setter reports a change even when the new value equals the old one,
            ' so any assignment marks the property as modified.
            ReportPropertyChanging("AlaKohde_ID")
            _AlaKohde_ID = StructuralObject.SetValidValue(Value, "AlaKohde_ID")
            ReportPropertyChanged("AlaKohde_ID")
        End Set
    End Property
    Private _AlaKohde_ID As Nullable(Of Int32)

    ''' <summary>
    ''' No Metadoc Comments for Merkitty, English isn't available.
    ''' </summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=True), _
     DataMemberAttribute()> _
    Public Property Merkitty() As Nullable(Of Int16)
        Get
            Return _Merkitty
        End Get
        Set
            ReportPropertyChanging("Merkitty")
            _Merkitty = StructuralObject.SetValidValue(Value, "Merkitty")
            ReportPropertyChanged("Merkitty")
        End Set
    End Property
    Private _Merkitty As Nullable(Of Int16)

    ''' <summary>
    ''' No Metadoc Comments for MuistiLappuTunnus, English isn't available.
    ''' </summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=True), _
     DataMemberAttribute()> _
    Public Property MuistiLappuTunnus() As Nullable(Of Int16)
        Get
            Return _MuistiLappuTunnus
        End Get
        Set
            ReportPropertyChanging("MuistiLappuTunnus")
            _MuistiLappuTunnus = StructuralObject.SetValidValue(Value, "MuistiLappuTunnus")
            ReportPropertyChanged("MuistiLappuTunnus")
        End Set
    End Property
    Private _MuistiLappuTunnus As Nullable(Of Int16)

    ''' <summary>
    ''' No Metadoc Comments for Koodi, English isn't available.
    ''' </summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=True), _
     DataMemberAttribute()> _
    Public Property Koodi() As String
        Get
            Return _Koodi
        End Get
        Set
            ReportPropertyChanging("Koodi")
            ' True lets Nothing through for this nullable column; an empty string is kept as an
            ' empty string.
            _Koodi = StructuralObject.SetValidValue(Value, True, "Koodi")
            ReportPropertyChanged("Koodi")
        End Set
    End Property
    Private _Koodi As String

    ''' <summary>
    ''' No Metadoc Comments for Selite, English isn't available.
    ''' </summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=True), _
     DataMemberAttribute()> _
    Public Property Selite() As String
        Get
            Return _Selite
        End Get
        Set
            ReportPropertyChanging("Selite")
            _Selite = StructuralObject.SetValidValue(Value, True, "Selite")
            ReportPropertyChanged("Selite")
        End Set
    End Property
    Private _Selite As String

    ''' <summary>
    ''' No Metadoc Comments for Muistio, English isn't available.
    ''' </summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=True), _
     DataMemberAttribute()> _
    Public Property Muistio() As String
        Get
            Return _Muistio
        End Get
        Set
            ReportPropertyChanging("Muistio")
            _Muistio = StructuralObject.SetValidValue(Value, True, "Muistio")
            ReportPropertyChanged("Muistio")
        End Set
    End Property
    Private _Muistio As String

    ''' <summary>
    ''' No Metadoc Comments for Yksikko, English isn't available.
    ''' </summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=True), _
     DataMemberAttribute()> _
    Public Property Yksikko() As String
        Get
            Return _Yksikko
        End Get
        Set
            ReportPropertyChanging("Yksikko")
            _Yksikko = StructuralObject.SetValidValue(Value, True, "Yksikko")
            ReportPropertyChanged("Yksikko")
        End Set
    End Property
    Private _Yksikko As String

    ''' <summary>
    ''' No Metadoc Comments for tyyppi, English isn't available.
    ''' </summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=True), _
     DataMemberAttribute()> _
    Public Property tyyppi() As Nullable(Of Int16)
        Get
            Return _tyyppi
        End Get
        Set
            ReportPropertyChanging("tyyppi")
            _tyyppi = StructuralObject.SetValidValue(Value, "tyyppi")
            ReportPropertyChanged("tyyppi")
        End Set
    End Property
    Private _tyyppi As Nullable(Of Int16)

    ''' <summary>
    ''' No Metadoc Comments for ErittelyTunnukset, English isn't available.
    ''' </summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=True), _
     DataMemberAttribute()> _
    Public Property ErittelyTunnukset() As String
        Get
            Return _ErittelyTunnukset
        End Get
        Set
            ReportPropertyChanging("ErittelyTunnukset")
            _ErittelyTunnukset = StructuralObject.SetValidValue(Value, True, "ErittelyTunnukset")
            ReportPropertyChanged("ErittelyTunnukset")
        End Set
    End Property
    Private _ErittelyTunnukset As String

    ''' <summary>
    ''' No Metadoc Comments for AikaLeima, English isn't available.
    ''' </summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=True), _
     DataMemberAttribute()> _
    Public Property AikaLeima() As Nullable(Of DateTime)
        Get
            Return _AikaLeima
        End Get
        Set
            ReportPropertyChanging("AikaLeima")
            _AikaLeima = StructuralObject.SetValidValue(Value, "AikaLeima")
            ReportPropertyChanged("AikaLeima")
        End Set
    End Property
    Private _AikaLeima As Nullable(Of DateTime)

    ''' <summary>
    ''' No Metadoc Comments for alkupera, English isn't available.
    ''' </summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=True), _
     DataMemberAttribute()> _
    Public Property alkupera() As Nullable(Of Int16)
        Get
            Return _alkupera
        End Get
        Set
            ReportPropertyChanging("alkupera")
            _alkupera = StructuralObject.SetValidValue(Value, "alkupera")
            ReportPropertyChanged("alkupera")
        End Set
    End Property
    Private _alkupera As Nullable(Of Int16)

    ''' <summary>
    ''' No Metadoc Comments for upsize_ts, English isn't available.
    ''' </summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=True), _
     DataMemberAttribute()> _
    Public Property upsize_ts() As Byte ()
        Get
            ' The getter returns a copy of the stored bytes, so editing the returned array changes
            ' nothing here; assign a whole array to change the value.
            Return StructuralObject.GetValidValue(_upsize_ts)
        End Get
        Set
            ReportPropertyChanging("upsize_ts")
            ' The stored value is a copy, so later edits to the caller's array are not seen and
            ' are not tracked.
            _upsize_ts = StructuralObject.SetValidValue(Value, True, "upsize_ts")
            ReportPropertyChanged("upsize_ts")
        End Set
    End Property
    Private _upsize_ts() As Byte

    ''' <summary>
    ''' No Metadoc Comments for Osakoodi, English isn't available.
    ''' </summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=False), _
     DataMemberAttribute()> _
    Public Property Osakoodi() As String
        Get
            Return _Osakoodi
        End Get
        Set
            ReportPropertyChanging("Osakoodi")
            ' False makes the setter throw on Nothing, matching the non-nullable column; an empty
            ' string is still accepted.
            _Osakoodi = StructuralObject.SetValidValue(Value, False, "Osakoodi")
            ReportPropertyChanged("Osakoodi")
        End Set
    End Property
    Private _Osakoodi As String

    ''' <summary>
    ''' No Metadoc Comments for MalliSuorite, English isn't available.
    ''' </summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=False), _
     DataMemberAttribute()> _
    Public Property MalliSuorite() As Int16
        Get
            Return _MalliSuorite
        End Get
        Set
            ReportPropertyChanging("MalliSuorite")
            _MalliSuorite = StructuralObject.SetValidValue(Value, "MalliSuorite")
            ReportPropertyChanged("MalliSuorite")
        End Set
    End Property
    Private _MalliSuorite As Int16

    ''' <summary>
    ''' No Metadoc Comments for LastPicture, English isn't available.
    ''' </summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=True), _
     DataMemberAttribute()> _
    Public Property LastPicture() As String
        Get
            Return _LastPicture
        End Get
        Set
            ReportPropertyChanging("LastPicture")
            _LastPicture = StructuralObject.SetValidValue(Value, True, "LastPicture")
            ReportPropertyChanged("LastPicture")
        End Set
    End Property
    Private _LastPicture As String

    ''' <summary>
    ''' No Metadoc Comments for LastZoom, English isn't available.
    ''' </summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=True), _
     DataMemberAttribute()> _
    Public Property LastZoom() As String
        Get
            Return _LastZoom
        End Get
        Set
            ReportPropertyChanging("LastZoom")
            _LastZoom = StructuralObject.SetValidValue(Value, True, "LastZoom")
            ReportPropertyChanged("LastZoom")
        End Set
    End Property
    Private _LastZoom As String

    ''' <summary>
    ''' No Metadoc Comments for LayerFile, English isn't available.
    ''' </summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=True), _
     DataMemberAttribute()> _
    Public Property LayerFile() As Byte ()
        Get
            ' Like upsize_ts, both get and set work on copies of the array, so a change only
            ' counts when a new array is assigned.
            Return StructuralObject.GetValidValue(_LayerFile)
        End Get
        Set
            ReportPropertyChanging("LayerFile")
            _LayerFile = StructuralObject.SetValidValue(Value, True, "LayerFile")
            ReportPropertyChanged("LayerFile")
        End Set
    End Property
    Private _LayerFile() As Byte

    ''' <summary>
    ''' No Metadoc Comments for LayerFileSize, English isn't available.
    ''' </summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=False), _
     DataMemberAttribute()> _
    Public Property LayerFileSize() As Int32
        Get
            Return _LayerFileSize
        End Get
        Set
            ReportPropertyChanging("LayerFileSize")
            ' Nothing in this class ties this value to the length of LayerFile; whoever assigns
            ' one must keep the other in step.
            _LayerFileSize = StructuralObject.SetValidValue(Value, "LayerFileSize")
            ReportPropertyChanged("LayerFileSize")
        End Set
    End Property
    Private _LayerFileSize As Int32

    ''' <summary>
    ''' No Metadoc Comments for ExtraID, English isn't available.
    ''' </summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=False), _
     DataMemberAttribute()> _
    Public Property ExtraID() As String
        Get
            Return _ExtraID
        End Get
        Set
            ReportPropertyChanging("ExtraID")
            ' Non-nullable like Osakoodi, so Nothing throws while an empty string passes.
            _ExtraID = StructuralObject.SetValidValue(Value, False, "ExtraID")
            ReportPropertyChanged("ExtraID")
        End Set
    End Property
    Private _ExtraID As String

    ''' <summary>
    ''' No Metadoc Comments for External_ID, English isn't available.
    ''' </summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=True), _
     DataMemberAttribute()> _
    Public Property External_ID() As Nullable(Of Guid)
        Get
            Return _External_ID
        End Get
        Set
            ReportPropertyChanging("External_ID")
            _External_ID = StructuralObject.SetValidValue(Value, "External_ID")
            ReportPropertyChanged("External_ID")
        End Set
    End Property
    Private _External_ID As Nullable(Of Guid)

    ''' <summary>
    ''' No Metadoc Comments for CreateTime, English isn't available.
    ''' </summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=True), _
     DataMemberAttribute()> _
    Public Property CreateTime() As Nullable(Of DateTime)
        Get
            Return _CreateTime
        End Get
        Set
            ' This class never fills CreateTime on its own; it stays Nothing unless assigned.
            ReportPropertyChanging("CreateTime")
            _CreateTime = StructuralObject.SetValidValue(Value, "CreateTime")
            ReportPropertyChanged("CreateTime")
        End Set
    End Property
    Private _CreateTime As Nullable(Of DateTime)

    ''' <summary>
    ''' No Metadoc Comments for UserName, English isn't available.
    ''' </summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=False), _
     DataMemberAttribute()> _
    Public Property UserName() As String
        Get
            Return _UserName
        End Get
        Set
            ReportPropertyChanging("UserName")
            ' Nothing throws here as well, both from the factory and from a later assignment.
            _UserName = StructuralObject.SetValidValue(Value, False, "UserName")
            ReportPropertyChanged("UserName")
        End Set
    End Property
    Private _UserName As String

#End Region

#Region "Navigation Properties"

    ''' <summary>
    ''' No Metadoc Comments for ComponentQuantities, English isn't available.
    ''' </summary>
    <XmlIgnoreAttribute(), _
     SoapIgnoreAttribute(), _
     DataMemberAttribute(), _
     EdmRelationshipNavigationPropertyAttribute("TCMProjectModel", "MaaraRiviMRSijainti", "MRSijainti")> _
        Public Property ComponentQuantities() As EntityCollection(Of ComponentQuantity)
        Get
            ' Rows are looked up by the relationship and role names in these strings, which must
            ' match the model and the names used on the ComponentQuantity side. DataContract
            ' reference mode lets a component and its rows, which point back to it, be written
            ' once each, while XML and SOAP serialization skip this property.
            Return CType(Me, IEntityWithRelationships).RelationshipManager.GetRelatedCollection(Of ComponentQuantity)("TCMProjectModel.MaaraRiviMRSijainti", "MRSijainti")
        End Get
        Set
            ' Assigning Nothing is ignored and leaves the current collection in place. A
            ' non-Nothing value is handed to the relationship manager as the collection for this
            ' end, which is how a deserialized graph gets attached.
            If (Not value Is Nothing) Then
                CType(Me, IEntityWithRelationships).RelationshipManager.InitializeRelatedCollection(Of ComponentQuantity)("TCMProjectModel.MaaraRiviMRSijainti", "MRSijainti", value)
            End If
        End Set
    End Property

#End Region

End Class
