Imports System
Imports System.ComponentModel
Imports System.Data.Objects.DataClasses
Imports System.Runtime.Serialization
Imports System.Xml.Serialization

''' <summary>
''' No Metadoc Comments for ComponentQuantity, English isn't available.
''' </summary>
<EdmEntityTypeAttribute(NamespaceName:="TCMProjectModel", Name:="ComponentQuantity"), _
 DataContractAttribute(IsReference:=True), _
 Serializable()> _
Public Class ComponentQuantity
    Inherits EntityObject

#Region "Factory Method"

    ''' <summary>
    ''' Create a new ComponentQuantity object.
    ''' </summary>
    ''' <param name="mRSijainti_ID">Initial value of the MRSijainti_ID property.</param>
    ''' <param name="maaraRivi_ID">Initial value of the MaaraRivi_ID property.</param>
    ''' <param name="sijainti_Tunnus">Initial value of the Sijainti_Tunnus property.</param>
    ''' <param name="maara">Initial value of the Maara property.</param>
    ''' <param name="maaraLahde">Initial value of the MaaraLahde property.</param>
    ''' <param name="selite">Initial value of the Selite property.</param>
    ''' <param name="ryhma">Initial value of the Ryhma property.</param>
    ''' <param name="userName">Initial value of the UserName property.</param>
    ''' <param name="sourceApplication">Initial value of the SourceApplication property.</param>
    Public Shared Function CreateComponentQuantity(mRSijainti_ID As Int32, maaraRivi_ID As Int32, sijainti_Tunnus As String, maara As Double, maaraLahde As Int16, selite As String, ryhma As String, userName As String, sourceApplication As String) As ComponentQuantity
        ' Every non-nullable property is set here, and the five string arguments all reject
        ' Nothing. The nullable IDs, Tila_Tunnus, CreateTime and the Component link stay unset.
        Dim entity As ComponentQuantity = New ComponentQuantity()
        ' Passing 0 leaves the key at its default without any change being reported, because of
        ' the guard in the key setter.
        entity.MRSijainti_ID = mRSijainti_ID
        entity.MaaraRivi_ID = maaraRivi_ID
        entity.Sijainti_Tunnus = sijainti_Tunnus
        entity.Maara = maara
        entity.MaaraLahde = maaraLahde
        entity.Selite = selite
        entity.Ryhma = ryhma
        entity.UserName = userName
        entity.SourceApplication = sourceApplication
        Return entity
    End Function

#End Region

#Region "Primitive Properties"

    ''' <summary>
    ''' No Metadoc Comments for MRSijainti_ID, English isn't available.
    ''' </summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=True, IsNullable:=False), _
     DataMemberAttribute()> _
    Public Property MRSijainti_ID() As Int32
        Get
            Return _MRSijainti_ID
        End Get
        Set
            ' Assigning the value the key already holds is a no-op, so it never reaches change
            ' tracking, which does not allow the key of a tracked existing entity to change.
            If (_MRSijainti_ID <> Value) Then
                ' Changing must come before the write and Changed after it so the tracker records
                ' the original value. The string must match the property name exactly.
                ReportPropertyChanging("MRSijainti_ID")
                _MRSijainti_ID = StructuralObject.SetValidValue(Value, "MRSijainti_ID")
                ReportPropertyChanged("MRSijainti_ID")
            End If
        End Set
    End Property
    Private _MRSijainti_ID As Int32

    ''' <summary>
    ''' No Metadoc Comments for MaaraRivi_ID, English isn't available.
    ''' </summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=False), _
     DataMemberAttribute()> _
    Public Property MaaraRivi_ID() As Int32
        Get
            Return _MaaraRivi_ID
        End Get
        Set
            ' Reported on every assignment, even with an equal value, so the property is then
            ' treated as modified.
            ReportPropertyChanging("MaaraRivi_ID")
            _MaaraRivi_ID = StructuralObject.SetValidValue(Value, "MaaraRivi_ID")
            ReportPropertyChanged("MaaraRivi_ID")
        End Set
    End Property
    Private _MaaraRivi_ID As Int32

    ''' <summary>
    ''' No Metadoc Comments for Sijainti_Tunnus, English isn't available.
    ''' </summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=False), _
     DataMemberAttribute()> _
    Public Property Sijainti_Tunnus() As String
        Get
            Return _Sijainti_Tunnus
        End Get
        Set
            ReportPropertyChanging("Sijainti_Tunnus")
            ' False makes the setter throw on Nothing; an empty string is still accepted.
            _Sijainti_Tunnus = StructuralObject.SetValidValue(Value, False, "Sijainti_Tunnus")
            ReportPropertyChanged("Sijainti_Tunnus")
        End Set
    End Property
    Private _Sijainti_Tunnus As String

    ''' <summary>
    ''' No Metadoc Comments for Maara, English isn't available.
    ''' </summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=False), _
     DataMemberAttribute()> _
    Public Property Maara() As Double
        Get
            Return _Maara
        End Get
        Set
            ReportPropertyChanging("Maara")
            ' No range or sign check happens in this setter, so zero and negative amounts are
            ' stored as given.
            _Maara = StructuralObject.SetValidValue(Value, "Maara")
            ReportPropertyChanged("Maara")
        End Set
    End Property
    Private _Maara As Double

    ''' <summary>
    ''' No Metadoc Comments for MaaraLahde, English isn't available.
    ''' </summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=False), _
     DataMemberAttribute()> _
    Public Property MaaraLahde() As Int16
        Get
            Return _MaaraLahde
        End Get
        Set
            ReportPropertyChanging("MaaraLahde")
            _MaaraLahde = StructuralObject.SetValidValue(Value, "MaaraLahde")
            ReportPropertyChanged("MaaraLahde")
        End Set
    End Property
    Private _MaaraLahde As Int16

    ''' <summary>
    ''' No Metadoc Comments for RaErittely_ID, English isn't available.
    ''' </summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=True), _
     DataMemberAttribute()> _
    Public Property RaErittely_ID() As Nullable(Of Int32)
        Get
            Return _RaErittely_ID
        End Get
        Set
            ReportPropertyChanging("RaErittely_ID")
            _RaErittely_ID = StructuralObject.SetValidValue(Value, "RaErittely_ID")
            ReportPropertyChanged("RaErittely_ID")
        End Set
    End Property
    Private _RaErittely_ID As Nullable(Of Int32)

    ''' <summary>
    ''' No Metadoc Comments for Tila_Tunnus, English isn't available.
    ''' </summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=True), _
     DataMemberAttribute()> _
    Public Property Tila_Tunnus() As String
        Get
            Return _Tila_Tunnus
        End Get
        Set
            ReportPropertyChanging("Tila_Tunnus")
            ' True lets Nothing through for this nullable column.
            _Tila_Tunnus = StructuralObject.SetValidValue(Value, True, "Tila_Tunnus")
            ReportPropertyChanged("Tila_Tunnus")
        End Set
    End Property
    Private _Tila_Tunnus As String

    ''' <summary>
    ''' No Metadoc Comments for Selite, English isn't available.
    ''' </summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=False), _
     DataMemberAttribute()> _
    Public Property Selite() As String
        Get
            Return _Selite
        End Get
        Set
            ReportPropertyChanging("Selite")
            ' Unlike Component.Selite, this column is non-nullable, so Nothing throws here.
            _Selite = StructuralObject.SetValidValue(Value, False, "Selite")
            ReportPropertyChanged("Selite")
        End Set
    End Property
    Private _Selite As String

    ''' <summary>
    ''' No Metadoc Comments for Ryhma, English isn't available.
    ''' </summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=False), _
     DataMemberAttribute()> _
    Public Property Ryhma() As String
        Get
            Return _Ryhma
        End Get
        Set
            ReportPropertyChanging("Ryhma")
            _Ryhma = StructuralObject.SetValidValue(Value, False, "Ryhma")
            ReportPropertyChanged("Ryhma")
        End Set
    End Property
    Private _Ryhma As String

    ''' <summary>
    ''' No Metadoc Comments for Tila_ID, English isn't available.
    ''' </summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=True), _
     DataMemberAttribute()> _
    Public Property Tila_ID() As Nullable(Of Int32)
        Get
            Return _Tila_ID
        End Get
        Set
            ReportPropertyChanging("Tila_ID")
            _Tila_ID = StructuralObject.SetValidValue(Value, "Tila_ID")
            ReportPropertyChanged("Tila_ID")
        End Set
    End Property
    Private _Tila_ID As Nullable(Of Int32)

    ''' <summary>
    ''' No Metadoc Comments for Osamitta_ID, English isn't available.
    ''' </summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=True), _
     DataMemberAttribute()> _
    Public Property Osamitta_ID() As Nullable(Of Int32)
        Get
            Return _Osamitta_ID
        End Get
        Set
            ReportPropertyChanging("Osamitta_ID")
            _Osamitta_ID = StructuralObject.SetValidValue(Value, "Osamitta_ID")
            ReportPropertyChanged("Osamitta_ID")
        End Set
    End Property
    Private _Osamitta_ID As Nullable(Of Int32)

    ''' <summary>
    ''' No Metadoc Comments for KalusteVaruste_ID, English isn't available.
    ''' </summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=True), _
     DataMemberAttribute()> _
    Public Property KalusteVaruste_ID() As Nullable(Of Int32)
        Get
            Return _KalusteVaruste_ID
        End Get
        Set
            ReportPropertyChanging("KalusteVaruste_ID")
            _KalusteVaruste_ID = StructuralObject.SetValidValue(Value, "KalusteVaruste_ID")
            ReportPropertyChanged("KalusteVaruste_ID")
        End Set
    End Property
    Private _KalusteVaruste_ID As Nullable(Of Int32)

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
            _UserName = StructuralObject.SetValidValue(Value, False, "UserName")
            ReportPropertyChanged("UserName")
        End Set
    End Property
    Private _UserName As String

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
            ReportPropertyChanging("CreateTime")
            _CreateTime = StructuralObject.SetValidValue(Value, "CreateTime")
            ReportPropertyChanged("CreateTime")
        End Set
    End Property
    Private _CreateTime As Nullable(Of DateTime)

    ''' <summary>
    ''' No Metadoc Comments for SourceApplication, English isn't available.
    ''' </summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=False, IsNullable:=False), _
     DataMemberAttribute()> _
    Public Property SourceApplication() As String
        Get
            Return _SourceApplication
        End Get
        Set
            ReportPropertyChanging("SourceApplication")
            _SourceApplication = StructuralObject.SetValidValue(Value, False, "SourceApplication")
            ReportPropertyChanged("SourceApplication")
        End Set
    End Property
    Private _SourceApplication As String

#End Region

#Region "Navigation Properties"

    ''' <summary>
    ''' No Metadoc Comments for Component, English isn't available.
    ''' </summary>
    <XmlIgnoreAttribute(), _
     SoapIgnoreAttribute(), _
     DataMemberAttribute(), _
     EdmRelationshipNavigationPropertyAttribute("TCMProjectModel", "MaaraRiviMRSijainti", "MaaraRivi")> _
    Public Property Component() As Component
        Get
            ' Returns Nothing when no Component is attached or the related entity has not been
            ' loaded.
            Return CType(Me, IEntityWithRelationships).RelationshipManager.GetRelatedReference(Of Component)("TCMProjectModel.MaaraRiviMRSijainti", "MaaraRivi").Value
        End Get
        Set
            ' Assigning through the reference also updates the ComponentQuantities collection on
            ' the other end, and assigning Nothing removes the link.
            CType(Me, IEntityWithRelationships).RelationshipManager.GetRelatedReference(Of Component)("TCMProjectModel.MaaraRiviMRSijainti", "MaaraRivi").Value = value
        End Set
    End Property

    ''' <summary>
    ''' No Metadoc Comments for Component, English isn't available.
    ''' </summary>
    <BrowsableAttribute(False), _
     DataMemberAttribute()> _
    Public Property ComponentReference() As EntityReference(Of Component)
        Get
            ' Role "MaaraRivi" is the Component end of the same relationship that
            ' Component.ComponentQuantities reads. Use this reference to check IsLoaded or call
            ' Load before reading Component.
            Return CType(Me, IEntityWithRelationships).RelationshipManager.GetRelatedReference(Of Component)("TCMProjectModel.MaaraRiviMRSijainti", "MaaraRivi")
        End Get
        Set
            ' Nothing is ignored, so this setter cannot clear the link; clear it through the
            ' Component property instead.
            If (Not value Is Nothing) Then
                CType(Me, IEntityWithRelationships).RelationshipManager.InitializeRelatedReference(Of Component)("TCMProjectModel.MaaraRiviMRSijainti", "MaaraRivi", value)
            End If
        End Set
    End Property

#End Region

End Class
