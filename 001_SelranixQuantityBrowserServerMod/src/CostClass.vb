' Maps one row of the cost-class entity in the TCMModel conceptual model onto an Entity Framework
' EntityObject, so an object context can track it and WCF or domain services can serialize it.
' Each property keeps a private backing field, and each setter places the assignment between
' ReportPropertyChanging and ReportPropertyChanged so the change tracker sees the old value before
' the new one. The shared factory fills the four properties whose mappings are non-nullable. All
' other properties stay Nothing until assigned. Only the key property ID skips its notifications
' when the incoming value equals the current one.
Imports System
Imports System.ComponentModel.DataAnnotations
Imports System.Data.Objects
Imports System.Data.Objects.DataClasses
Imports System.Runtime.Serialization
Imports System.ServiceModel.DomainServices.Server
Imports System.Xml.Serialization
Imports System.Runtime.CompilerServices


''' <summary>
''' EdmEntityTypeAttribute binds this class to the entity type named CostClass in the TCMModel
''' namespace, so both names must match the conceptual model. IsReference:=true makes the
''' DataContract serializer keep object identity, so an instance reached twice in a graph is written
''' once and linked again on reading.
''' </summary>
<Serializable(),  _
 EdmEntityTypeAttribute(NamespaceName:="TCMModel", Name:="CostClass"),  _
 DataContractAttribute(IsReference:=true)>  _
Public Class CostClass
    Inherits EntityObject
    
    '''<summary>
    '''Create a new CostClass object.
    '''</summary>
    '''<param name="id">Initial value of the ID property.</param>
    '''<param name="tyoKasittely">Initial value of the TyoKasittely property.</param>
    '''<param name="kerroin">Initial value of the Kerroin property.</param>
    '''<param name="alvKasittely">Initial value of the AlvKasittely property.</param>
    Public Shared Function CreateCostClass(ByVal id As Integer, ByVal tyoKasittely As Short, ByVal kerroin As Double, ByVal alvKasittely As Short) As CostClass
        ' Assignments go through the public setters rather than the fields, so a new object raises
        ' the same notifications as later edits. For example, CreateCostClass(7, 1, 1.25, 0) sets
        ' ID to 7 and Kerroin to 1.25 and leaves every nullable property at Nothing. A call with
        ' id 0 raises no ID notification, because _ID already starts at 0.
        Dim costClass As CostClass = New CostClass()
        costClass.ID = id
        costClass.TyoKasittely = tyoKasittely
        costClass.Kerroin = kerroin
        costClass.AlvKasittely = alvKasittely
        Return costClass
    End Function
    
    '''<summary>
    '''No Metadata Documentation available.
    '''</summary>
    <DataMemberAttribute(),  _
     EdmScalarPropertyAttribute(EntityKeyProperty:=true, IsNullable:=false)>  _
    Public Property ID() As Integer
        Get
            Return Me._ID
        End Get
        Set
            ' ID is the only property with an equality guard. Assigning the key its current value
            ' therefore reports nothing. This matters because the object context refuses changes
            ' to key members of an entity it is already tracking.
            If (Me._ID <> Value) Then
                Me.ReportPropertyChanging("ID")
                ' For a non-nullable Integer there is no null to reject, so SetValidValue hands
                ' the value back unchanged.
                Me._ID = StructuralObject.SetValidValue(value, "ID")
                Me.ReportPropertyChanged("ID")
            End If
        End Set
    End Property
    ''' <summary>
    ''' This is the entity key field. Any code that compares or looks up instances of this type
    ''' relies on its value.
    ''' </summary>
    Private _ID As Integer
    
    '''<summary>
    '''No Metadata Documentation available.
    '''</summary>
    <DataMemberAttribute(),  _
     EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true)>  _
    Public Property Selite() As String
        Get
            Return Me._Selite
        End Get
        Set
            ' Unlike ID, this setter has no equality check. Writing the same text again still
            ' reports a change, which can leave a tracked entity marked Modified.
            Me.ReportPropertyChanging("Selite")
            ' The True argument allows Nothing, which matches IsNullable:=true on the mapping.
            ' With False, a null string would raise an exception here instead of being stored.
            Me._Selite = StructuralObject.SetValidValue(value, true, "Selite")
            Me.ReportPropertyChanged("Selite")
        End Set
    End Property
    Private _Selite As String
    
    '''<summary>
    '''No Metadata Documentation available.
    '''</summary>
    <DataMemberAttribute(),  _
     EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true)>  _
    Public Property SosiaaliKuluPros() As System.Nullable(Of Double)
        Get
            Return Me._SosiaaliKuluPros
        End Get
        Set
            Me.ReportPropertyChanging("SosiaaliKuluPros")
            ' The Nullable(Of Double) overload has no nullability flag, so Nothing passes straight
            ' into the field. Each percentage-style property below follows this same pattern.
            Me._SosiaaliKuluPros = StructuralObject.SetValidValue(value, "SosiaaliKuluPros")
            Me.ReportPropertyChanged("SosiaaliKuluPros")
        End Set
    End Property
    Private _SosiaaliKuluPros As System.Nullable(Of Double)
    
    '''<summary>
    '''No Metadata Documentation available.
    '''</summary>
    <DataMemberAttribute(),  _
     EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=false)>  _
    Public Property TyoKasittely() As Short
        Get
            Return Me._TyoKasittely
        End Get
        Set
            ' TyoKasittely is a non-nullable Short. Its field starts at 0 until assigned, and the
            ' factory takes it as a parameter so callers give it an explicit value.
            Me.ReportPropertyChanging("TyoKasittely")
            Me._TyoKasittely = StructuralObject.SetValidValue(value, "TyoKasittely")
            Me.ReportPropertyChanged("TyoKasittely")
        End Set
    End Property
    Private _TyoKasittely As Short
    
    '''<summary>
    '''No Metadata Documentation available.
    '''</summary>
    <DataMemberAttribute(),  _
     EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true)>  _
    Public Property Projekti_ID() As System.Nullable(Of Integer)
        Get
            Return Me._Projekti_ID
        End Get
        Set
            ' This is kept as a plain nullable integer. Nothing means no value, and no check here
            ' ties it to any other entity.
            Me.ReportPropertyChanging("Projekti_ID")
            Me._Projekti_ID = StructuralObject.SetValidValue(value, "Projekti_ID")
            Me.ReportPropertyChanged("Projekti_ID")
        End Set
    End Property
    Private _Projekti_ID As System.Nullable(Of Integer)
    
    '''<summary>
    '''No Metadata Documentation available.
    '''</summary>
    <DataMemberAttribute(),  _
     EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true)>  _
    Public Property Tunnus() As String
        Get
            ' Tunnus uses the same nullable-string path as Selite. Null is allowed, and every
            ' assignment reports a change even when the value is equal.
            Return Me._Tunnus
        End Get
        Set
            Me.ReportPropertyChanging("Tunnus")
            Me._Tunnus = StructuralObject.SetValidValue(value, true, "Tunnus")
            Me.ReportPropertyChanged("Tunnus")
        End Set
    End Property
    Private _Tunnus As String
    
    '''<summary>
    '''No Metadata Documentation available.
    '''</summary>
    <DataMemberAttribute(),  _
     EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true)>  _
    Public Property MuutosvarausKiinteatPros() As System.Nullable(Of Double)
        Get
            Return Me._MuutosvarausKiinteatPros
        End Get
        Set
            ' The change notification names must match the property names exactly, because the
            ' tracker records changes by these strings. A mismatch would attach the change to the
            ' wrong member or to none.
            Me.ReportPropertyChanging("MuutosvarausKiinteatPros")
            Me._MuutosvarausKiinteatPros = StructuralObject.SetValidValue(value, "MuutosvarausKiinteatPros")
            Me.ReportPropertyChanged("MuutosvarausKiinteatPros")
        End Set
    End Property
    Private _MuutosvarausKiinteatPros As System.Nullable(Of Double)
    
    '''<summary>
    '''No Metadata Documentation available.
    '''</summary>
    <DataMemberAttribute(),  _
     EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true)>  _
    Public Property MuutosvarausEiKiinteatPros() As System.Nullable(Of Double)
        Get
            Return Me._MuutosvarausEiKiinteatPros
        End Get
        Set
            Me.ReportPropertyChanging("MuutosvarausEiKiinteatPros")
            Me._MuutosvarausEiKiinteatPros = StructuralObject.SetValidValue(value, "MuutosvarausEiKiinteatPros")
            Me.ReportPropertyChanged("MuutosvarausEiKiinteatPros")
        End Set
    End Property
    Private _MuutosvarausEiKiinteatPros As System.Nullable(Of Double)
    
    '''<summary>
    '''No Metadata Documentation available.
    '''</summary>
    <DataMemberAttribute(),  _
     EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true)>  _
    Public Property RiskiProsentti() As System.Nullable(Of Double)
        Get
            Return Me._RiskiProsentti
        End Get
        Set
            ' RiskiProsentti accepts any Double or Nothing, since nothing in this setter checks
            ' range or sign.
            Me.ReportPropertyChanging("RiskiProsentti")
            Me._RiskiProsentti = StructuralObject.SetValidValue(value, "RiskiProsentti")
            Me.ReportPropertyChanged("RiskiProsentti")
        End Set
    End Property
    Private _RiskiProsentti As System.Nullable(Of Double)
    
    '''<summary>
    '''No Metadata Documentation available.
    '''</summary>
    <DataMemberAttribute(),  _
     EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true)>  _
    Public Property YleisKulutprosentti() As System.Nullable(Of Double)
        Get
            Return Me._YleisKulutprosentti
        End Get
        Set
            Me.ReportPropertyChanging("YleisKulutprosentti")
            Me._YleisKulutprosentti = StructuralObject.SetValidValue(value, "YleisKulutprosentti")
            Me.ReportPropertyChanged("YleisKulutprosentti")
        End Set
    End Property
    Private _YleisKulutprosentti As System.Nullable(Of Double)
    
    '''<summary>
    '''No Metadata Documentation available.
    '''</summary>
    <DataMemberAttribute(),  _
     EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true)>  _
    Public Property Kateprosentti() As System.Nullable(Of Double)
        Get
            Return Me._Kateprosentti
        End Get
        Set
            Me.ReportPropertyChanging("Kateprosentti")
            Me._Kateprosentti = StructuralObject.SetValidValue(value, "Kateprosentti")
            Me.ReportPropertyChanged("Kateprosentti")
        End Set
    End Property
    Private _Kateprosentti As System.Nullable(Of Double)
    
    '''<summary>
    '''No Metadata Documentation available.
    '''</summary>
    <DataMemberAttribute(),  _
     EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true)>  _
    Public Property TavoitesarakeMkTunnus() As String
        Get
            Return Me._TavoitesarakeMkTunnus
        End Get
        Set
            ' The two Tavoitesarake strings follow the nullable-string rules. The True flag lets
            ' either one be cleared to Nothing.
            Me.ReportPropertyChanging("TavoitesarakeMkTunnus")
            Me._TavoitesarakeMkTunnus = StructuralObject.SetValidValue(value, true, "TavoitesarakeMkTunnus")
            Me.ReportPropertyChanged("TavoitesarakeMkTunnus")
        End Set
    End Property
    Private _TavoitesarakeMkTunnus As String
    
    '''<summary>
    '''No Metadata Documentation available.
    '''</summary>
    <DataMemberAttribute(),  _
     EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true)>  _
    Public Property TavoitesarakeTuntiTunnus() As String
        Get
            Return Me._TavoitesarakeTuntiTunnus
        End Get
        Set
            Me.ReportPropertyChanging("TavoitesarakeTuntiTunnus")
            Me._TavoitesarakeTuntiTunnus = StructuralObject.SetValidValue(value, true, "TavoitesarakeTuntiTunnus")
            Me.ReportPropertyChanged("TavoitesarakeTuntiTunnus")
        End Set
    End Property
    Private _TavoitesarakeTuntiTunnus As String
    
    '''<summary>
    '''No Metadata Documentation available.
    '''</summary>
    <DataMemberAttribute(),  _
     EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true)>  _
    Public Property Nousuvaraus() As System.Nullable(Of Double)
        Get
            Return Me._Nousuvaraus
        End Get
        Set
            ' Nousuvaraus and TarkkailuSosiaalikulu below are optional Doubles with no bounds
            ' check. Nothing and 0 are stored as distinct values.
            Me.ReportPropertyChanging("Nousuvaraus")
            Me._Nousuvaraus = StructuralObject.SetValidValue(value, "Nousuvaraus")
            Me.ReportPropertyChanged("Nousuvaraus")
        End Set
    End Property
    Private _Nousuvaraus As System.Nullable(Of Double)
    
    '''<summary>
    '''No Metadata Documentation available.
    '''</summary>
    <DataMemberAttribute(),  _
     EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true)>  _
    Public Property TarkkailuSosiaalikulu() As System.Nullable(Of Double)
        Get
            Return Me._TarkkailuSosiaalikulu
        End Get
        Set
            Me.ReportPropertyChanging("TarkkailuSosiaalikulu")
            Me._TarkkailuSosiaalikulu = StructuralObject.SetValidValue(value, "TarkkailuSosiaalikulu")
            Me.ReportPropertyChanged("TarkkailuSosiaalikulu")
        End Set
    End Property
    Private _TarkkailuSosiaalikulu As System.Nullable(Of Double)
    
    '''<summary>
    '''No Metadata Documentation available.
    '''</summary>
    <DataMemberAttribute(),  _
     EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true)>  _
    Public Property upsize_ts() As Byte()
        Get
            ' This is the only getter that wraps its field in StructuralObject.GetValidValue
            ' rather than returning it directly. It handles the byte-array type, which the scalar
            ' properties don't need.
            Return StructuralObject.GetValidValue(Me._upsize_ts)
        End Get
        Set
            Me.ReportPropertyChanging("upsize_ts")
            ' True permits Nothing for the byte array, so a new instance can be built and assigned
            ' without ever setting this member.
            Me._upsize_ts = StructuralObject.SetValidValue(value, true, "upsize_ts")
            Me.ReportPropertyChanged("upsize_ts")
        End Set
    End Property
    Private _upsize_ts As Byte()
    
    '''<summary>
    '''No Metadata Documentation available.
    '''</summary>
    <DataMemberAttribute(),  _
     EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=false)>  _
    Public Property Kerroin() As Double
        Get
            Return Me._Kerroin
        End Get
        Set
            ' Kerroin is a required Double, but SetValidValue does not range-check doubles. NaN,
            ' infinities and negatives are all stored as given.
            Me.ReportPropertyChanging("Kerroin")
            Me._Kerroin = StructuralObject.SetValidValue(value, "Kerroin")
            Me.ReportPropertyChanged("Kerroin")
        End Set
    End Property
    Private _Kerroin As Double
    
    '''<summary>
    '''No Metadata Documentation available.
    '''</summary>
    <DataMemberAttribute(),  _
     EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true)>  _
    Public Property TavSosiaaliKuluPros() As System.Nullable(Of Double)
        Get
            Return Me._TavSosiaaliKuluPros
        End Get
        Set
            ' TavSosiaaliKuluPros and TakSosiaaliKuluPros are separate optional Doubles. Each
            ' raises its own notification pair and can be Nothing on its own.
            Me.ReportPropertyChanging("TavSosiaaliKuluPros")
            Me._TavSosiaaliKuluPros = StructuralObject.SetValidValue(value, "TavSosiaaliKuluPros")
            Me.ReportPropertyChanged("TavSosiaaliKuluPros")
        End Set
    End Property
    Private _TavSosiaaliKuluPros As System.Nullable(Of Double)
    
    '''<summary>
    '''No Metadata Documentation available.
    '''</summary>
    <DataMemberAttribute(),  _
     EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true)>  _
    Public Property TakSosiaaliKuluPros() As System.Nullable(Of Double)
        Get
            Return Me._TakSosiaaliKuluPros
        End Get
        Set
            Me.ReportPropertyChanging("TakSosiaaliKuluPros")
            Me._TakSosiaaliKuluPros = StructuralObject.SetValidValue(value, "TakSosiaaliKuluPros")
            Me.ReportPropertyChanged("TakSosiaaliKuluPros")
        End Set
    End Property
    Private _TakSosiaaliKuluPros As System.Nullable(Of Double)
    
    '''<summary>
    '''No Metadata Documentation available.
    '''</summary>
    <DataMemberAttribute(),  _
     EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=false)>  _
    Public Property AlvKasittely() As Short
        Get
            ' AlvKasittely is the last of the four non-nullable members the factory requires. Like
            ' TyoKasittely, it reads 0 when an instance comes from the parameterless constructor
            ' and is never assigned.
            Return Me._AlvKasittely
        End Get
        Set
            Me.ReportPropertyChanging("AlvKasittely")
            ' The value is stored as given, since SetValidValue checks no range for a Short, so
            ' any Short is accepted.
            Me._AlvKasittely = StructuralObject.SetValidValue(value, "AlvKasittely")
            Me.ReportPropertyChanged("AlvKasittely")
        End Set
    End Property
    Private _AlvKasittely As Short
    
End Class
