Imports System.Data.EntityClient
Imports System.Data.Objects
Imports System.Data.Objects.DataClasses
Imports System.Runtime.Serialization
Imports System.Xml.Serialization


<Assembly: Global.System.Data.Objects.DataClasses.EdmSchemaAttribute()> 

<EdmEntityTypeAttribute(NamespaceName:="TCMModel", Name:="YleLitteranimikkeisto"),  _
 SerializableAttribute(),  _
 DataContractAttribute(IsReference:=true)>  _
Public Class YleLitteranimikkeisto
    Inherits EntityObject
    
    #Region "Factory Method"
    
    '''<summary>
    '''Create a new YleLitteranimikkeisto object.
    '''</summary>
    '''<param name="id">Initial value of the ID property.</param>
    '''<param name="selite">Initial value of the Selite property.</param>
    '''<param name="yleNimikkeisto_ID">Initial value of the YleNimikkeisto_ID property.</param>
    '''<param name="sosiaalikulutMukanaSummissa">Initial value of the SosiaalikulutMukanaSummissa property.</param>
    '''<param name="valmiusasteprosenttikaytossa">Initial value of the Valmiusasteprosenttikaytossa property.</param>
    '''<param name="nimikkeistoTyyppi">Initial value of the NimikkeistoTyyppi property.</param>
    '''<param name="oletus">Initial value of the Oletus property.</param>
    Public Shared Function CreateYleLitteranimikkeisto(ByVal id As Global.System.Int32, ByVal selite As Global.System.String, ByVal yleNimikkeisto_ID As Global.System.String, ByVal sosiaalikulutMukanaSummissa As Global.System.Int16, ByVal valmiusasteprosenttikaytossa As Global.System.Int16, ByVal nimikkeistoTyyppi As Global.System.Int16, ByVal oletus As Global.System.Int16) As YleLitteranimikkeisto
        Dim yleLitteranimikkeisto As YleLitteranimikkeisto = New YleLitteranimikkeisto()
        yleLitteranimikkeisto.ID = id
        yleLitteranimikkeisto.Selite = selite
        yleLitteranimikkeisto.YleNimikkeisto_ID = yleNimikkeisto_ID
        yleLitteranimikkeisto.SosiaalikulutMukanaSummissa = sosiaalikulutMukanaSummissa
        yleLitteranimikkeisto.Valmiusasteprosenttikaytossa = valmiusasteprosenttikaytossa
        yleLitteranimikkeisto.NimikkeistoTyyppi = nimikkeistoTyyppi
        yleLitteranimikkeisto.Oletus = oletus
        Return yleLitteranimikkeisto
    End Function
    
    #End Region
    
    #Region "Primitive Properties"
    
    '''<summary>
    '''No Metadata Documentation available.
    '''</summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=true, IsNullable:=false),  _
     DataMemberAttribute()>  _
    Public Property ID() As Global.System.Int32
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
    Private _ID As Global.System.Int32
    
    '''<summary>
    '''No Metadata Documentation available.
    '''</summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=false),  _
     DataMemberAttribute()>  _
    Public Property Selite() As Global.System.String
        Get
            Return Me._Selite
        End Get
        Set
            Me.ReportPropertyChanging("Selite")
            Me._Selite = StructuralObject.SetValidValue(value, false, "Selite")
            Me.ReportPropertyChanged("Selite")
        End Set
    End Property
    Private _Selite As Global.System.String
    
    '''<summary>
    '''No Metadata Documentation available.
    '''</summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=false),  _
     DataMemberAttribute()>  _
    Public Property YleNimikkeisto_ID() As Global.System.String
        Get
            Return Me._YleNimikkeisto_ID
        End Get
        Set
            Me.ReportPropertyChanging("YleNimikkeisto_ID")
            Me._YleNimikkeisto_ID = StructuralObject.SetValidValue(value, false, "YleNimikkeisto_ID")
            Me.ReportPropertyChanged("YleNimikkeisto_ID")
        End Set
    End Property
    Private _YleNimikkeisto_ID As Global.System.String
    
    '''<summary>
    '''No Metadata Documentation available.
    '''</summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
     DataMemberAttribute()>  _
    Public Property Oletuslitteratunnus() As Global.System.String
        Get
            Return Me._Oletuslitteratunnus
        End Get
        Set
            Me.ReportPropertyChanging("Oletuslitteratunnus")
            Me._Oletuslitteratunnus = StructuralObject.SetValidValue(value, true, "Oletuslitteratunnus")
            Me.ReportPropertyChanged("Oletuslitteratunnus")
        End Set
    End Property
    Private _Oletuslitteratunnus As Global.System.String
    
    '''<summary>
    '''No Metadata Documentation available.
    '''</summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
     DataMemberAttribute()>  _
    Public Property OletuslitteraSelite() As Global.System.String
        Get
            Return Me._OletuslitteraSelite
        End Get
        Set
            Me.ReportPropertyChanging("OletuslitteraSelite")
            Me._OletuslitteraSelite = StructuralObject.SetValidValue(value, true, "OletuslitteraSelite")
            Me.ReportPropertyChanged("OletuslitteraSelite")
        End Set
    End Property
    Private _OletuslitteraSelite As Global.System.String
    
    '''<summary>
    '''No Metadata Documentation available.
    '''</summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
     DataMemberAttribute()>  _
    Public Property OletuslitteraYksikko() As Global.System.String
        Get
            Return Me._OletuslitteraYksikko
        End Get
        Set
            Me.ReportPropertyChanging("OletuslitteraYksikko")
            Me._OletuslitteraYksikko = StructuralObject.SetValidValue(value, true, "OletuslitteraYksikko")
            Me.ReportPropertyChanged("OletuslitteraYksikko")
        End Set
    End Property
    Private _OletuslitteraYksikko As Global.System.String
    
    '''<summary>
    '''No Metadata Documentation available.
    '''</summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
     DataMemberAttribute()>  _
    Public Property SosiaalikuluLitteraTunnus() As Global.System.String
        Get
            Return Me._SosiaalikuluLitteraTunnus
        End Get
        Set
            Me.ReportPropertyChanging("SosiaalikuluLitteraTunnus")
            Me._SosiaalikuluLitteraTunnus = StructuralObject.SetValidValue(value, true, "SosiaalikuluLitteraTunnus")
            Me.ReportPropertyChanged("SosiaalikuluLitteraTunnus")
        End Set
    End Property
    Private _SosiaalikuluLitteraTunnus As Global.System.String
    
    '''<summary>
    '''No Metadata Documentation available.
    '''</summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
     DataMemberAttribute()>  _
    Public Property SosiaalikuluLitteraSelite() As Global.System.String
        Get
            Return Me._SosiaalikuluLitteraSelite
        End Get
        Set
            Me.ReportPropertyChanging("SosiaalikuluLitteraSelite")
            Me._SosiaalikuluLitteraSelite = StructuralObject.SetValidValue(value, true, "SosiaalikuluLitteraSelite")
            Me.ReportPropertyChanged("SosiaalikuluLitteraSelite")
        End Set
    End Property
    Private _SosiaalikuluLitteraSelite As Global.System.String
    
    '''<summary>
    '''No Metadata Documentation available.
    '''</summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
     DataMemberAttribute()>  _
    Public Property SosiaalikuluLitteraYksikko() As Global.System.String
        Get
            Return Me._SosiaalikuluLitteraYksikko
        End Get
        Set
            Me.ReportPropertyChanging("SosiaalikuluLitteraYksikko")
            Me._SosiaalikuluLitteraYksikko = StructuralObject.SetValidValue(value, true, "SosiaalikuluLitteraYksikko")
            Me.ReportPropertyChanged("SosiaalikuluLitteraYksikko")
        End Set
    End Property
    Private _SosiaalikuluLitteraYksikko As Global.System.String
    
    '''<summary>
    '''No Metadata Documentation available.
    '''</summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=false),  _
     DataMemberAttribute()>  _
    Public Property SosiaalikulutMukanaSummissa() As Global.System.Int16
        Get
            Return Me._SosiaalikulutMukanaSummissa
        End Get
        Set
            Me.ReportPropertyChanging("SosiaalikulutMukanaSummissa")
            Me._SosiaalikulutMukanaSummissa = StructuralObject.SetValidValue(value, "SosiaalikulutMukanaSummissa")
            Me.ReportPropertyChanged("SosiaalikulutMukanaSummissa")
        End Set
    End Property
    Private _SosiaalikulutMukanaSummissa As Global.System.Int16
    
    '''<summary>
    '''No Metadata Documentation available.
    '''</summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=true),  _
     DataMemberAttribute()>  _
    Public Property upsize_ts() As Global.System.Byte()
        Get
            Return StructuralObject.GetValidValue(Me._upsize_ts)
        End Get
        Set
            Me.ReportPropertyChanging("upsize_ts")
            Me._upsize_ts = StructuralObject.SetValidValue(value, true, "upsize_ts")
            Me.ReportPropertyChanged("upsize_ts")
        End Set
    End Property
    Private _upsize_ts As Global.System.Byte()
    
    '''<summary>
    '''No Metadata Documentation available.
    '''</summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=false),  _
     DataMemberAttribute()>  _
    Public Property Valmiusasteprosenttikaytossa() As Global.System.Int16
        Get
            Return Me._Valmiusasteprosenttikaytossa
        End Get
        Set
            Me.ReportPropertyChanging("Valmiusasteprosenttikaytossa")
            Me._Valmiusasteprosenttikaytossa = StructuralObject.SetValidValue(value, "Valmiusasteprosenttikaytossa")
            Me.ReportPropertyChanged("Valmiusasteprosenttikaytossa")
        End Set
    End Property
    Private _Valmiusasteprosenttikaytossa As Global.System.Int16
    
    '''<summary>
    '''No Metadata Documentation available.
    '''</summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=false),  _
     DataMemberAttribute()>  _
    Public Property NimikkeistoTyyppi() As Global.System.Int16
        Get
            Return Me._NimikkeistoTyyppi
        End Get
        Set
            Me.ReportPropertyChanging("NimikkeistoTyyppi")
            Me._NimikkeistoTyyppi = StructuralObject.SetValidValue(value, "NimikkeistoTyyppi")
            Me.ReportPropertyChanged("NimikkeistoTyyppi")
        End Set
    End Property
    Private _NimikkeistoTyyppi As Global.System.Int16
    
    '''<summary>
    '''No Metadata Documentation available.
    '''</summary>
    <EdmScalarPropertyAttribute(EntityKeyProperty:=false, IsNullable:=false),  _
     DataMemberAttribute()>  _
    Public Property Oletus() As Global.System.Int16
        Get
            Return Me._Oletus
        End Get
        Set
            Me.ReportPropertyChanging("Oletus")
            Me._Oletus = StructuralObject.SetValidValue(value, "Oletus")
            Me.ReportPropertyChanged("Oletus")
        End Set
    End Property
    Private _Oletus As Global.System.Int16
    
    #End Region
    
End Class
