' Entity class ZalrorioSaannostorivi of the production model (ProductionEntities), the counterpart of YleSaannostorivi
' under the other table prefix; same shape, own table.
Option Strict Off
Option Explicit On

Imports System
Imports System.Data.Objects
Imports System.Data.Objects.DataClasses
Imports System.Runtime.Serialization

''' <summary>
''' No Metadata Documentation available.
''' </summary>
<EdmEntityTypeAttribute(NamespaceName:="TCMModel", Name:="ZalrorioSaannostorivi"),  _
 DataContractAttribute(IsReference:=true),  _
 Serializable()>  _
Public Class ZalrorioSaannostorivi
    Inherits EntityObject
    
    #Region "Factory Method"
    
    '''<summary>
    '''Create a new ZalrorioSaannostorivi object.
    '''</summary>
    '''<param name="id">Initial value of ID.</param>
    '''<param name="summaus">Initial value of Summaus.</param>
    '''<param name="luokka">Initial value of Luokka.</param>
    '''<param name="rakenneLuokka">Initial value of RakenneLuokka.</param>
    '''<param name="rakenneKoodi">Initial value of RakenneKoodi.</param>
    Public Shared Function CreateYleSaannostorivi(ByVal id As Integer, ByVal summaus As Short, ByVal luokka As String, ByVal rakenneLuokka As String, ByVal rakenneKoodi As String) As ZalrorioSaannostorivi
        Dim saannostorivi As New ZalrorioSaannostorivi()
        saannostorivi.ID = id
        saannostorivi.Summaus = summaus
        saannostorivi.Luokka = luokka
        saannostorivi.RakenneLuokka = rakenneLuokka
        saannostorivi.RakenneKoodi = rakenneKoodi
        Return saannostorivi
    End Function

    #End Region

    #Region "Primitive Properties"
    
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
            If (Me._ID <> value) Then
                Me.ReportPropertyChanging("ID")
                Me._ID = StructuralObject.SetValidValue(value, "ID")
                Me.ReportPropertyChanged("ID")
            End If
        End Set
    End Property
    Private _ID As Integer
    
    '''<summary>
    '''No Metadata Documentation available.
    '''</summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
     DataMemberAttribute()>  _
    Public Property ZalrorioSaannosto_ID() As Global.System.Nullable(Of Integer)
        Get
            Return Me._YleSaannosto_ID
        End Get
        Set
            Me.ReportPropertyChanging("ZalrorioSaannosto_ID")
            Me._YleSaannosto_ID = StructuralObject.SetValidValue(value, "ZalrorioSaannosto_ID")
            Me.ReportPropertyChanged("ZalrorioSaannosto_ID")
        End Set
    End Property
    Private _YleSaannosto_ID As Global.System.Nullable(Of Integer)
    
    '''<summary>
    '''No Metadata Documentation available.
    '''</summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
     DataMemberAttribute()>  _
    Public Property Panoslaji() As String
        Get
            Return Me._Panoslaji
        End Get
        Set
            Me.ReportPropertyChanging("Panoslaji")
            Me._Panoslaji = StructuralObject.SetValidValue(value, true, "Panoslaji")
            Me.ReportPropertyChanged("Panoslaji")
        End Set
    End Property
    Private _Panoslaji As String
    
    '''<summary>
    '''No Metadata Documentation available.
    '''</summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
     DataMemberAttribute()>  _
    Public Property Panos() As String
        Get
            Return Me._Panos
        End Get
        Set
            Me.ReportPropertyChanging("Panos")
            Me._Panos = StructuralObject.SetValidValue(value, true, "Panos")
            Me.ReportPropertyChanged("Panos")
        End Set
    End Property
    Private _Panos As String
    
    '''<summary>
    '''No Metadata Documentation available.
    '''</summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
     DataMemberAttribute()>  _
    Public Property Panosalaryhma() As String
        Get
            Return Me._Panosalaryhma
        End Get
        Set
            Me.ReportPropertyChanging("Panosalaryhma")
            Me._Panosalaryhma = StructuralObject.SetValidValue(value, true, "Panosalaryhma")
            Me.ReportPropertyChanged("Panosalaryhma")
        End Set
    End Property
    Private _Panosalaryhma As String
    
    '''<summary>
    '''No Metadata Documentation available.
    '''</summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
     DataMemberAttribute()>  _
    Public Property Koodi() As String
        Get
            Return Me._Koodi
        End Get
        Set
            Me.ReportPropertyChanging("Koodi")
            Me._Koodi = StructuralObject.SetValidValue(value, true, "Koodi")
            Me.ReportPropertyChanged("Koodi")
        End Set
    End Property
    Private _Koodi As String
    
    '''<summary>
    '''No Metadata Documentation available.
    '''</summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
     DataMemberAttribute()>  _
    Public Property Erittelykoodi() As String
        Get
            Return Me._Erittelykoodi
        End Get
        Set
            Me.ReportPropertyChanging("Erittelykoodi")
            Me._Erittelykoodi = StructuralObject.SetValidValue(value, true, "Erittelykoodi")
            Me.ReportPropertyChanged("Erittelykoodi")
        End Set
    End Property
    Private _Erittelykoodi As String
    
    '''<summary>
    '''No Metadata Documentation available.
    '''</summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
     DataMemberAttribute()>  _
    Public Property Littera() As String
        Get
            Return Me._Littera
        End Get
        Set
            Me.ReportPropertyChanging("Littera")
            Me._Littera = StructuralObject.SetValidValue(value, true, "Littera")
            Me.ReportPropertyChanged("Littera")
        End Set
    End Property
    Private _Littera As String
    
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
    <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=false),  _
     DataMemberAttribute()>  _
    Public Property Summaus() As Short
        Get
            Return Me._Summaus
        End Get
        Set
            Me.ReportPropertyChanging("Summaus")
            Me._Summaus = StructuralObject.SetValidValue(value, "Summaus")
            Me.ReportPropertyChanged("Summaus")
        End Set
    End Property
    Private _Summaus As Short
    
    '''<summary>
    '''No Metadata Documentation available.
    '''</summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
     DataMemberAttribute()>  _
    Public Property JarjestysNro() As Global.System.Nullable(Of Double)
        Get
            Return Me._JarjestysNro
        End Get
        Set
            Me.ReportPropertyChanging("JarjestysNro")
            Me._JarjestysNro = StructuralObject.SetValidValue(value, "JarjestysNro")
            Me.ReportPropertyChanged("JarjestysNro")
        End Set
    End Property
    Private _JarjestysNro As Global.System.Nullable(Of Double)
    
    '''<summary>
    '''No Metadata Documentation available.
    '''</summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
     DataMemberAttribute()>  _
    Public Property upsize_ts() As Byte()
        Get
            Return StructuralObject.GetValidValue(Me._upsize_ts)
        End Get
        Set
            Me.ReportPropertyChanging("upsize_ts")
            Me._upsize_ts = StructuralObject.SetValidValue(value, true, "upsize_ts")
            Me.ReportPropertyChanged("upsize_ts")
        End Set
    End Property
    Private _upsize_ts As Byte()
    
    '''<summary>
    '''No Metadata Documentation available.
    '''</summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=false),  _
     DataMemberAttribute()>  _
    Public Property Luokka() As String
        Get
            Return Me._Luokka
        End Get
        Set
            Me.ReportPropertyChanging("Luokka")
            Me._Luokka = StructuralObject.SetValidValue(value, false, "Luokka")
            Me.ReportPropertyChanged("Luokka")
        End Set
    End Property
    Private _Luokka As String
    
    '''<summary>
    '''No Metadata Documentation available.
    '''</summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=false),  _
     DataMemberAttribute()>  _
    Public Property RakenneLuokka() As String
        Get
            Return Me._RakenneLuokka
        End Get
        Set
            Me.ReportPropertyChanging("RakenneLuokka")
            Me._RakenneLuokka = StructuralObject.SetValidValue(value, false, "RakenneLuokka")
            Me.ReportPropertyChanged("RakenneLuokka")
        End Set
    End Property
    Private _RakenneLuokka As String
    
    '''<summary>
    '''No Metadata Documentation available.
    '''</summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=false),  _
     DataMemberAttribute()>  _
    Public Property RakenneKoodi() As String
        Get
            Return Me._RakenneKoodi
        End Get
        Set
            Me.ReportPropertyChanging("RakenneKoodi")
            Me._RakenneKoodi = StructuralObject.SetValidValue(value, false, "RakenneKoodi")
            Me.ReportPropertyChanged("RakenneKoodi")
        End Set
    End Property
    Private _RakenneKoodi As String

    #End Region

End Class
