' Maps the TCMModel entity Asiakaskentta onto an Entity Framework EntityObject so that an
' ObjectContext can materialize, track and save its rows. Each setter wraps the field write
' between ReportPropertyChanging and ReportPropertyChanged, which lets the change tracker and
' PropertyChanged listeners see edits. Each setter also passes the value through
' StructuralObject.SetValidValue to enforce the model's nullability. The shared
' CreateAsiakaskentta factory builds a detached instance with the three non-nullable columns
' filled, and the other properties keep their defaults until set. The class has no navigation
' properties, so Projekti_ID and Alakohde_ID are plain nullable integers with no linked object.
Imports System.Data.Objects
Imports System.Data.Objects.DataClasses
Imports System.Runtime.Serialization
Imports System.Xml.Serialization

''' <summary>
''' IsReference:=True makes the data contract serializer write object identities, so an instance
''' reached twice in one graph is serialized once and restored as a single object.
''' </summary>
<EdmEntityTypeAttribute(NamespaceName:="TCMModel", Name:="Asiakaskentta")>  _
<Serializable()>  _
<DataContractAttribute(IsReference:=True)>  _
Public Class Asiakaskentta
    Inherits EntityObject
    #Region "Primitive Properties"
    
    ''' <summary>
    ''' This is the entity key, so it identifies the row to the ObjectContext and is declared
    ''' non-nullable.
    ''' </summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=true, IsNullable:=false)>  _
    <DataMemberAttribute()>  _
    Public Property Asiakaskentta_ID() As Integer
        Get
            Return Me._Asiakaskentta_ID
        End Get
        Set
            ' Assigning the current value is a no-op, which keeps same-value writes away from
            ' change reporting that the Entity Framework rejects for key properties of tracked,
            ' already-saved entities; for example, writing 0 to a new instance does nothing.
            If (Me._Asiakaskentta_ID <> value) Then
                Me.ReportPropertyChanging("Asiakaskentta_ID")
                Me._Asiakaskentta_ID = StructuralObject.SetValidValue(value, "Asiakaskentta_ID")
                Me.ReportPropertyChanged("Asiakaskentta_ID")
            End If
        End Set
    End Property
    Private _Asiakaskentta_ID As Integer
    
    <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=false)>  _
    <DataMemberAttribute()>  _
    Public Property Tunnus() As String
        Get
            Return Me._Tunnus
        End Get
        Set
            Me.ReportPropertyChanging("Tunnus")
            ' The false argument makes SetValidValue throw a ConstraintException when value is
            ' Nothing, so Tunnus can never hold Nothing once set through this property.
            Me._Tunnus = StructuralObject.SetValidValue(value, false, "Tunnus")
            Me.ReportPropertyChanged("Tunnus")
        End Set
    End Property
    Private _Tunnus As String
    
    <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true)>  _
    <DataMemberAttribute()>  _
    Public Property Projekti_ID() As Global.System.Nullable(Of Integer)
        Get
            Return Me._Projekti_ID
        End Get
        Set
            ' Unlike the key, non-key setters report a change on every assignment, even when the
            ' new value equals the old one.
            Me.ReportPropertyChanging("Projekti_ID")
            Me._Projekti_ID = StructuralObject.SetValidValue(value, "Projekti_ID")
            Me.ReportPropertyChanged("Projekti_ID")
        End Set
    End Property
    Private _Projekti_ID As Global.System.Nullable(Of Integer)
    
    <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true)>  _
    <DataMemberAttribute()>  _
    Public Property ArvoS() As String
        Get
            Return Me._ArvoS
        End Get
        Set
            Me.ReportPropertyChanging("ArvoS")
            ' ArvoS, ArvoN and ArvoD are independent nullable slots of different types, and
            ' nothing in this class ties which of them is filled to Tyyppi.
            Me._ArvoS = StructuralObject.SetValidValue(value, true, "ArvoS")
            Me.ReportPropertyChanged("ArvoS")
        End Set
    End Property
    Private _ArvoS As String
    
    <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true)>  _
    <DataMemberAttribute()>  _
    Public Property ArvoN() As Global.System.Nullable(Of Double)
        Get
            Return Me._ArvoN
        End Get
        Set
            Me.ReportPropertyChanging("ArvoN")
            Me._ArvoN = StructuralObject.SetValidValue(value, "ArvoN")
            Me.ReportPropertyChanged("ArvoN")
        End Set
    End Property
    Private _ArvoN As Global.System.Nullable(Of Double)
    
    <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=false)>  _
    <DataMemberAttribute()>  _
    Public Property Tyyppi() As Integer
        Get
            Return Me._Tyyppi
        End Get
        Set
            Me.ReportPropertyChanging("Tyyppi")
            Me._Tyyppi = StructuralObject.SetValidValue(value, "Tyyppi")
            Me.ReportPropertyChanged("Tyyppi")
        End Set
    End Property
    Private _Tyyppi As Integer
    
    <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true)>  _
    <DataMemberAttribute()>  _
    Public Property Alakohde_ID() As Global.System.Nullable(Of Integer)
        Get
            Return Me._Alakohde_ID
        End Get
        Set
            Me.ReportPropertyChanging("Alakohde_ID")
            Me._Alakohde_ID = StructuralObject.SetValidValue(value, "Alakohde_ID")
            Me.ReportPropertyChanged("Alakohde_ID")
        End Set
    End Property
    Private _Alakohde_ID As Global.System.Nullable(Of Integer)
    
    <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true)>  _
    <DataMemberAttribute()>  _
    Public Property ArvoD() As Global.System.Nullable(Of Date)
        Get
            Return Me._ArvoD
        End Get
        Set
            Me.ReportPropertyChanging("ArvoD")
            Me._ArvoD = StructuralObject.SetValidValue(value, "ArvoD")
            Me.ReportPropertyChanged("ArvoD")
        End Set
    End Property
    Private _ArvoD As Global.System.Nullable(Of Date)
    
    #End Region
    
    #Region "Factory Method"
    
   '''<summary>
   '''Create a new Asiakaskentta object.
   '''</summary>
   '''<param name="asiakaskentta_ID">Initial value of the Asiakaskentta_ID property.</param>
   '''<param name="tunnus">Initial value of the Tunnus property.</param>
   '''<param name="tyyppi">Initial value of the Tyyppi property.</param>
    Public Shared Function CreateAsiakaskentta(ByVal asiakaskentta_ID As Integer, ByVal tunnus As String, ByVal tyyppi As Integer) As Asiakaskentta
        ' For example, CreateAsiakaskentta(5, Nothing, 2) sets the key to 5 and then throws on the
        ' Tunnus assignment, before Tyyppi is reached.
        Dim asiakaskentta As New Asiakaskentta
        asiakaskentta.Asiakaskentta_ID = asiakaskentta_ID
        asiakaskentta.Tunnus = tunnus
        asiakaskentta.Tyyppi = tyyppi
        Return asiakaskentta
    End Function
    #End Region
    
End Class
